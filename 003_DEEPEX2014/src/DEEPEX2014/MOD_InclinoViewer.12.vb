' Holds one reading: its display and correction settings as public fields, and its per-point data
' as parallel arrays. The arrays are allocated by RedimBasicInput (input and raw strings) and
' ResetDeltas (delta arrays sized from EL). WriteSettingsToXML saves only the scalar settings as
' child elements of one Reading element, and ReadSettingsXML reads them back by element name, so
' the two must list the same names. MoveMyElevations shifts EL and every zone in MyZones by the
' same offset, and the constructor makes sure MyZones always starts with one zone.
Option Explicit On
Option Strict On
Imports System.Drawing.Imaging
Imports OpenTK.Graphics.OpenGL
Imports System.Xml
Imports DeepEx2.UserControlPanelStretch
Imports Elegant.Ui
Imports ZedGraph

Imports DeepExLink
Imports Newtonsoft.Json
Imports DeepExLink.Rsvp
Imports DeepExLink.Links
Imports System.Text.Json


Namespace DEEPEX2014
Partial Module MOD_InclinoViewer

    Partial Public Class Reading

        ''' <summary>
        ''' Scalar settings from here down to DepthCorrectionTag are what WriteSettingsToXML saves,
        ''' except Npoints. None of the per-point arrays are written.
        ''' </summary>
        Public IncludeReportDescribe As Boolean = False
        Public DescriptionForReport As String
        Public MyNotes As String
        Public Npoints As Integer
        Public isIncluded As Boolean = True
        Public disregardReading As Boolean = False
        Public ObtainedFromXML As Boolean = False
        Public aDate As String
        Public aTime As String
        Public MyDate As Date
        Public Probe As String
        Public cOffset As Double
        Public Mean_A As Double
        Public Mean_B As Double
        Public Stdv_A As Double
        Public Stdv_B As Double
        Public MyColor As Color = Color.Black
        Public MyLineWidth As Integer = 1
        Public MyDataFile As String
        Public MyMarker As Integer = 0
        Public UseProbeConstant As Boolean = False
        Public ProbeConstant As Double
        ''' <summary>
        ''' Starts at -1, and that value is written and read back unchanged.
        ''' </summary>
        Public DataBasePointer As Integer = -1
        ''' <summary>
        ''' Per-point arrays share one index. RedimBasicInput sizes Z, EL, A0, B0, Va, Vb and the
        ''' four string arrays to upper bound nP, and ResetDeltas sizes the four Delta arrays to the
        ''' upper bound of EL.
        ''' </summary>
        Public Z() As Double
        Public EL() As Double
        Public A0() As Double
        Public B0() As Double
        Public Va() As Double
        Public Vb() As Double
        Public Da() As Double
        Public Db() As Double
        Public CumA() As Double
        Public CumB() As Double
        Public RotA() As Double
        Public RotB() As Double
        Public a1() As String
        Public a2() As String
        Public b1() As String
        Public b2() As String
        Public DeltaA() As Double
        Public DeltaB() As Double
        Public DeltaROTA() As Double
        Public DeltaROTB() As Double
        Public PolarDX() As Double
        Public PolarROT() As Double
        Public IncA() As Double
        Public IncB() As Double
        Public Ypos() As Double
        Public Xpos() As Double
        ''' <summary>
        ''' Created with one element by the constructor, so loops over it, such as the one in
        ''' MoveMyElevations, have at least one zone unless it is replaced.
        ''' </summary>
        Public MyZones() As MaxMin_Zone
        Public UseRotationCorrections As Boolean
        Public Correct_RotA As Double
        Public Correct_RotB As Double
        Public UseBiasShiftCorrection As Boolean
        Public UseBiasDisplacements As Boolean
        Public BIAS_Acor As Double
        Public BIAS_Bcor As Double
        Public BIAS_Adepth As Double
        Public BIAS_Adx As Double
        Public BIAS_Bdepth As Double
        Public BIAS_Bdx As Double
        Public BIAS_UseAdx As Boolean
        Public BIAS_UseBdx As Boolean
        Public UseSpiral As Boolean
        Public SpiralIndex As Integer
        Public SPR_DA() As Double
        Public SPR_DB() As Double
        Public DefineReportPoints As Boolean
        Public MyReportPoints As ReadingPointTable
        Public UseTransposeCorrection As Boolean
        Public TransposeIndex As Integer
        Public TransposeBase As Boolean
        Public Transpose_A As Double
        Public Transpose_B As Double
        Public ModifyAB As Boolean
        Public ModifyABindex As Integer
        Public Sa As Double
        Public Sb As Double
        Public UseDepthDifference As Boolean
        Public DepthDifference_Type As Integer
        Public UseDepthCorrection As Boolean
        Public DepthCorrectionTag As String

        ''' <summary>
        ''' Shared by all instances: it counts every Reading constructed and is never decremented in
        ''' this class, so it is a creation count, not a count of live readings.
        ''' </summary>
        Shared NbR As Integer = 0
        Sub New()
            NbR += 1
            ' Sets up a one-element zone array so MyZones is never Nothing on a fresh instance.
            ReDim MyZones(0)
            MyZones(0) = New MaxMin_Zone
        End Sub

        ''' <summary>
        ''' Returns the shared creation counter boxed as Object. The value is the same whichever
        ''' instance is asked.
        ''' </summary>
        Public ReadOnly Property NbReading As Object
            Get
                Return NbR
            End Get
        End Property


        ''' <summary>
        ''' Sums the squared differences over every element of V, divides by Numb and takes the
        ''' root. Numb is not checked against V's length. With Numb equal to the element count this
        ''' is the population deviation: for V = {1, 3}, Mean 2, Numb 2, Sum = 2, result = 1. A
        ''' Nothing V returns the default 0. Numb = 0 gives Infinity, or NaN when Sum is also 0.
        ''' </summary>
        Function StdDev(ByRef V() As Double, ByVal Mean As Double, ByVal Numb As Integer) As Double
            Dim Diff, X As Double
            Dim Sum As Double = 0
            If V Is Nothing Then Exit Function
            For Each X In V
                Diff = X - Mean
                Sum += Math.Pow(Diff, 2)
            Next
            Return Math.Sqrt(Sum / Numb)
        End Function

        Public Sub ResetDeltas()
            ' EL must already be allocated, or GetUpperBound throws. ReDim without Preserve
            ' replaces the four arrays with zero-filled ones of EL's length, discarding earlier
            ' deltas.
            Dim nP As Integer = EL.GetUpperBound(0)
            ReDim DeltaA(nP), DeltaB(nP), DeltaROTA(nP), DeltaROTB(nP)
        End Sub

        ''' <summary>
        ''' Reallocates without Preserve, so all previous input values and raw strings are lost and
        ''' the arrays hold zeros or Nothing. nP is the upper bound, so nP = 9 gives 10 points.
        ''' Derived arrays such as CumA or the Delta arrays are not touched here.
        ''' </summary>
        Sub RedimBasicInput(ByRef nP As Integer)
            ReDim Z(nP), EL(nP), A0(nP), B0(nP), Va(nP), Vb(nP)
            ReDim a1(nP), a2(nP), b1(nP), b2(nP)
        End Sub


        ''' <summary>
        ''' Reallocates only the four raw string arrays, leaving Z, EL and the other numeric arrays
        ''' as they were.
        ''' </summary>
        Sub RedimRawData(ByRef nP As Integer)
            ReDim a1(nP), a2(nP), b1(nP), b2(nP)
        End Sub

        ''' <summary>
        ''' Writes the settings as one Reading element carrying the given id attribute. Each field
        ''' becomes a child element whose name matches a Case label in ReadSettingsXML. The caller
        ''' owns the writer and its enclosing elements.
        ''' </summary>
        Sub WriteSettingsToXML(ByRef x As XmlWriter, ByRef id As String)
            x.WriteStartElement("Reading")
            x.WriteAttributeString("id", id)

            x.WriteElementString("IncludeReportDescribe", CStr(IncludeReportDescribe))
            x.WriteElementString("DescriptionForReport", DescriptionForReport)
            x.WriteElementString("MyNotes", MyNotes)
            x.WriteElementString("isIncluded", CStr(isIncluded))
            x.WriteElementString("disregardReading", CStr(disregardReading))
            x.WriteElementString("ObtainedFromXML", CStr(ObtainedFromXML))
            x.WriteElementString("aDate", aDate)
            x.WriteElementString("aTime", aTime)
            ' Stored as an OLE Automation date number so ReadSettingsXML can rebuild it with
            ' Date.FromOADate.
            x.WriteElementString("MyDate", CStr(MyDate.ToOADate))
            x.WriteElementString("Probe", Probe)
            ' CStr formats with the current culture, and ReadSettingsXML parses with CDbl and
            ' CBool, which also use the current culture, so a file round-trips only between
            ' matching culture settings.
            x.WriteElementString("cOffset", CStr(cOffset))
            x.WriteElementString("Mean_A", CStr(Mean_A))
            x.WriteElementString("Mean_B", CStr(Mean_B))
            x.WriteElementString("Stdv_A", CStr(Stdv_A))
            x.WriteElementString("Stdv_B", CStr(Stdv_B))
            ' The colour is saved as its signed 32-bit ARGB value and restored with
            ' Color.FromArgb.
            x.WriteElementString("MyColor", MyColor.ToArgb.ToString)
            x.WriteElementString("MyLineWidth", CStr(MyLineWidth))
            x.WriteElementString("MyDataFile", MyDataFile)
            x.WriteElementString("MyMarker", CStr(MyMarker))
            x.WriteElementString("UseProbeConstant", CStr(UseProbeConstant))
            x.WriteElementString("ProbeConstant", CStr(ProbeConstant))
            x.WriteElementString("UseRotationCorrections", CStr(UseRotationCorrections))
            x.WriteElementString("Correct_RotA", CStr(Correct_RotA))
            x.WriteElementString("Correct_RotB", CStr(Correct_RotB))
            x.WriteElementString("UseBiasShiftCorrection", CStr(UseBiasShiftCorrection))
            x.WriteElementString("UseBiasDisplacements", CStr(UseBiasDisplacements))
            x.WriteElementString("BIAS_Acor", CStr(BIAS_Acor))
            x.WriteElementString("BIAS_Bcor", CStr(BIAS_Bcor))
            x.WriteElementString("BIAS_Adepth", CStr(BIAS_Adepth))
            x.WriteElementString("BIAS_Adx", CStr(BIAS_Adx))
            x.WriteElementString("BIAS_Bdepth", CStr(BIAS_Bdepth))
            x.WriteElementString("BIAS_Bdx", CStr(BIAS_Bdx))
            x.WriteElementString("BIAS_UseAdx", CStr(BIAS_UseAdx))
            x.WriteElementString("BIAS_UseBdx", CStr(BIAS_UseBdx))
            x.WriteElementString("UseSpiral", CStr(UseSpiral))
            x.WriteElementString("SpiralIndex", CStr(SpiralIndex))
            x.WriteElementString("UseTransposeCorrection", CStr(UseTransposeCorrection))
            x.WriteElementString("TransposeIndex", CStr(TransposeIndex))
            x.WriteElementString("TransposeBase", CStr(TransposeBase))
            x.WriteElementString("Transpose_A", CStr(Transpose_A))

            x.WriteElementString("Transpose_B", CStr(Transpose_B))
            x.WriteElementString("ModifyAB", CStr(ModifyAB))
            x.WriteElementString("ModifyABindex", CStr(ModifyABindex))
            x.WriteElementString("UseDepthDifference", CStr(UseDepthDifference))
            x.WriteElementString("DepthDifference_Type", CStr(DepthDifference_Type))



            x.WriteElementString("UseDepthCorrection", CStr(UseDepthCorrection))
            x.WriteElementString("DepthCorrectionTag", DepthCorrectionTag)
            x.WriteElementString("DataBasePointer", CStr(DataBasePointer))

            ' Closes the Reading element opened at the start. Every child above must be written
            ' between the two calls.
            x.WriteEndElement()
        End Sub


        ''' <summary>
        ''' Expects the child nodes of one Reading element. Unknown element names are ignored, and
        ''' any element that is absent leaves its field as it was, apart from the three reset below.
        ''' </summary>
        Sub ReadSettingsXML(ByRef xL As XmlNodeList)
            ' A value that fails to convert is skipped and the loop moves on, so the field keeps
            ' its earlier value and no error reaches the caller.
            On Error Resume Next
            Dim xN As XmlNode
            Dim X As Double
            ' These three fields are reset so that files lacking their elements load as False,
            ' False and 0 rather than keeping values from before.
            UseProbeConstant = False
            UseDepthDifference = False
            DepthDifference_Type = 0
            For Each xN In xL
                Select Case xN.LocalName
                    Case "IncludeReportDescribe" : IncludeReportDescribe = CBool(xN.InnerText)
                    Case "DescriptionForReport" : DescriptionForReport = CStr(xN.InnerText)
                    Case "MyNotes" : MyNotes = CStr(xN.InnerText)
                    Case "isIncluded" : isIncluded = CBool(xN.InnerText)
                    Case "disregardReading" : disregardReading = CBool(xN.InnerText)
                    ' The parsed value is overwritten at once, so any file containing this element
                    ' marks the reading as loaded from XML.
                    Case "ObtainedFromXML" : ObtainedFromXML = CBool(xN.InnerText) : ObtainedFromXML = True
                    Case "aDate" : aDate = CStr(xN.InnerText)
                    Case "aTime" : aTime = CStr(xN.InnerText)
                    Case "MyDate" : X = CDbl(xN.InnerText) : MyDate = Date.FromOADate(X)
                    Case "Probe" : Probe = CStr(xN.InnerText)
                    Case "cOffset" : cOffset = CDbl(xN.InnerText)
                    Case "Mean_A" : Mean_A = CDbl(xN.InnerText)
                    Case "Mean_B" : Mean_B = CDbl(xN.InnerText)
                    Case "Stdv_A" : Stdv_A = CDbl(xN.InnerText)
                    Case "Stdv_B" : Stdv_B = CDbl(xN.InnerText)
                    ' The text is converted through CInt, so a non-integer colour string fails and
                    ' MyColor keeps its current value.
                    Case "MyColor" : Dim V As Object = xN.InnerText : MyColor = Drawing.Color.FromArgb(CInt(V))
                    Case "MyLineWidth" : MyLineWidth = CInt(xN.InnerText)
                    Case "MyDataFile" : MyDataFile = xN.InnerText
                    Case "MyMarker" : MyMarker = CInt(xN.InnerText)
                    Case "UseProbeConstant" : UseProbeConstant = CBool(xN.InnerText)
                    Case "ProbeConstant" : ProbeConstant = CDbl(xN.InnerText)
                    Case "UseRotationCorrections" : UseRotationCorrections = CBool(xN.InnerText)
                    Case "Correct_RotA" : Correct_RotA = CDbl(xN.InnerText)
                    Case "Correct_RotB" : Correct_RotB = CDbl(xN.InnerText)
                    Case "UseBiasShiftCorrection" : UseBiasShiftCorrection = CBool(xN.InnerText)
                    Case "UseBiasDisplacements" : UseBiasDisplacements = CBool(xN.InnerText)
                    Case "BIAS_Acor" : BIAS_Acor = CDbl(xN.InnerText)
                    Case "BIAS_Bcor" : BIAS_Bcor = CDbl(xN.InnerText)
                    Case "BIAS_Adepth" : BIAS_Adepth = CDbl(xN.InnerText)
                    Case "BIAS_Adx" : BIAS_Adx = CDbl(xN.InnerText)
                    Case "BIAS_Bdepth" : BIAS_Bdepth = CDbl(xN.InnerText)
                    Case "BIAS_Bdx" : BIAS_Bdx = CDbl(xN.InnerText)
                    Case "BIAS_UseAdx" : BIAS_UseAdx = CBool(xN.InnerText)
                    Case "BIAS_UseBdx" : BIAS_UseBdx = CBool(xN.InnerText)
                    Case "UseSpiral" : UseSpiral = CBool(xN.InnerText)
                    Case "SpiralIndex" : SpiralIndex = CInt(xN.InnerText)
                    Case "UseTransposeCorrection" : UseTransposeCorrection = CBool(xN.InnerText)
                    Case "TransposeIndex" : TransposeIndex = CInt(xN.InnerText)
                    Case "TransposeBase" : TransposeBase = CBool(xN.InnerText)
                    Case "Transpose_A" : Transpose_A = CDbl(xN.InnerText)
                    Case "Transpose_B" : Transpose_B = CDbl(xN.InnerText)
                    Case "ModifyAB" : ModifyAB = CBool(xN.InnerText)
                    Case "ModifyABindex" : ModifyABindex = CInt(xN.InnerText)
                    Case "UseDepthDifference" : UseDepthDifference = CBool(xN.InnerText)
                    Case "DepthDifference_Type" : DepthDifference_Type = CInt(xN.InnerText)
                    Case "UseDepthCorrection" : UseDepthCorrection = CBool(xN.InnerText)
                    Case "DepthCorrectionTag" : DepthCorrectionTag = xN.InnerText
                    Case "DataBasePointer" : DataBasePointer = CInt(xN.InnerText)
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Adds DZ to every elevation and then passes the same offset to each zone. For example,
        ''' EL(0) = 100.0 with DZ = -0.5 becomes 99.5. Z is not changed.
        ''' </summary>
        Sub MoveMyElevations(ByRef DZ As Double)

            ' Errors are suppressed, so a Nothing MyZones or a failing zone update does not stop
            ' the call.
            On Error Resume Next
            ' A reading with no EL array skips the point shift but still moves its zones.
            If EL IsNot Nothing Then
                Dim jStart = 0
                Dim jEnd = EL.GetUpperBound(0)
                For j As Integer = jStart To jEnd
                    EL(j) += DZ
                Next
            End If

            For Each Zone As MaxMin_Zone In MyZones
                Zone.MoveMyElevations(DZ)
            Next
        End Sub
    End Class

End Module
End Namespace
