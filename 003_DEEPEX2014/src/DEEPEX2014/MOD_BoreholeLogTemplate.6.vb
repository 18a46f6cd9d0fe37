' Supplies the display and persistence helpers for borehole logs: a lookup from raw laboratory
' data codes to labels, rescaling of an adjustable text item, a per-column axis and style setting,
' and a borehole sample record. The setting and the sample follow the same pattern: Clone builds
' an independent copy, WriteToXML emits one element with an ID attribute and one child per field,
' and ReadFromXml/ReadFromXML walk those children back by name. The sample also turns its blow
' counts into a stacked label and converts its lengths between unit systems.
Imports DEEPEX2014.MOD_BoreholeSample
Imports ZedGraph
Imports Elegant.Ui
Imports DEEPEX2014.ModMain
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_BoreholeLogTemplate
    Partial Public Class AdjustableText

        ''' <summary>
        ''' Maps a raw data code to its label. Codes 0 to 16 are consolidation quantities and 17 to
        ''' 18 are triaxial quantities. Any other code, including negatives, gives an empty string
        ''' rather than Nothing.
        ''' </summary>
        Public Shared Function ReturnRawDataDescription(ByRef MyRawDataType As Integer) As String
            Select Case MyRawDataType
                Case 0 : Return "Consolidation sample diameter"
                Case 1 : Return "Consolidation sample height"
                Case 2 : Return "Consolidation sample initial water content Wco"
                Case 3 : Return "Consolidation sample initial void ratio eo"
                Case 4 : Return "Consolidation sample initial wet density"
                Case 5 : Return "Consolidation sample initial dry density"
                Case 6 : Return "Consolidation sample initial saturation"
                Case 7 : Return "Consolidation sample final water content"
                Case 8 : Return "Consolidation sample final void ratio ef"
                Case 9 : Return "Consolidation sample final wet density"
                Case 10 : Return "Consolidation sample final dry density"
                Case 11 : Return "Consolidation sample final saturation"
                Case 12 : Return "Consolidation sample initial sample overburden pressure"
                Case 13 : Return "Consolidation sample max past preconsolidation pressure"
                Case 14 : Return "Consolidation compression ratio"
                Case 15 : Return "Consolidation recompression ratio"
                Case 16 : Return "Consolidation sample specific gravity of solids"

                Case 17 : Return "Triaxial sample diameter"
                Case 18 : Return "Triaxial sample height"
                Case Else : Return ""
            End Select
        End Function
        ''' <summary>
        ''' Scales the position by the two factors. Width and Height are scaled only when positive,
        ''' so a zero or negative value is kept as it is.
        ''' </summary>
        Public Sub Rescale(ByRef xf As Double, ByRef yf As Double, RescaleText As Boolean)
            X *= xf
            Y *= yf
            If Width > 0 Then Width *= xf
            If Height > 0 Then Height *= yf

            If RescaleText Then
                ' The font is scaled by the smaller factor, so text grows no faster than the
                ' tighter direction; for example xf = 2, yf = 0.5 and a 10 pt font give a 5 pt
                ' font.
                Dim Minf As Double = Math.Min(xf, yf)
                Dim NewSize As Single = MyFont.Size * Minf
                ' Font size is read-only, so a new Font with the same family and style replaces
                ' the old one.
                MyFont = New Font(MyFont.FontFamily, NewSize, MyFont.Style)
            End If
        End Sub

    End Class
    ''' <summary>
    ''' Axis range, step, header, marker and colour settings for one borehole log column, saved and
    ''' restored as a unit through XML.
    ''' </summary>
    Public Class BoreholeColumnAxisSetting
        Public Type, SubType As Integer
        Public AutoScale As Boolean
        Public ValMin, ValMax, MajorStep As Double
        Public MinorStepVisible As Boolean
        Public MinorStep As Double
        Public HeaderTitle As String
        Public HeaderFont As New Font("Arial", 8)
        Public ValueFont As New Font("Arial", 6)
        Public MarkerStyle As Integer
        Public MarkerSize As Integer
        ''' <summary>
        ''' Defaults give a black background that is drawn, a black front colour, and no line.
        ''' </summary>
        Public UseBackColor As Boolean = True
        Public BackColor As Color = Color.Black
        Public FrontColor As Color = Color.Black
        Public LineIsVisible As Boolean = False
        Public ShowValue As Boolean

        ''' <summary>
        ''' Copies every field. Both fonts are cloned so the copy never shares a Font object with
        ''' the original; colours are structures and are copied by value.
        ''' </summary>
        Public Function Clone() As BoreholeColumnAxisSetting
            Dim b As New BoreholeColumnAxisSetting
            b.Type = Type : b.SubType = SubType
            b.AutoScale = AutoScale
            b.ValMin = ValMin : b.ValMax = ValMax : b.MajorStep = MajorStep
            b.MinorStepVisible = MinorStepVisible : b.MinorStep = MinorStep
            b.HeaderTitle = HeaderTitle
            b.HeaderFont = CType(HeaderFont.Clone, Font)
            b.ValueFont = CType(ValueFont.Clone, Font)
            b.MarkerStyle = MarkerStyle : b.MarkerSize = MarkerSize
            b.UseBackColor = UseBackColor
            b.BackColor = BackColor : b.FrontColor = FrontColor
            b.LineIsVisible = LineIsVisible : b.ShowValue = ShowValue
            Return b
        End Function

        ''' <summary>
        ''' Numbers and booleans go through implicit string conversion, and the same implicit
        ''' conversion parses them back in ReadFromXml, so both directions must stay in step. Every
        ''' element name written here needs a matching Case there.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("BoreholeColumnAxisSetting")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Type", Type)
            w.WriteElementString("SubType", SubType)
            w.WriteElementString("AutoScale", AutoScale)
            w.WriteElementString("ValMin", ValMin)
            w.WriteElementString("ValMax", ValMax)
            w.WriteElementString("MajorStep", MajorStep)
            w.WriteElementString("HeaderTitle", HeaderTitle)
            w.WriteElementString("MinorStepVisible", MinorStepVisible)
            w.WriteElementString("MinorStep", MinorStep)
            FontToXML(HeaderFont, w, "HeaderFont")
            FontToXML(ValueFont, w, "ValueFont")
            w.WriteElementString("MarkerStyle", MarkerStyle)
            w.WriteElementString("MarkerSize", MarkerSize)
            w.WriteElementString("UseBackColor", UseBackColor)
            ' Colours are stored as their ARGB integer so alpha survives the round trip through
            ' Color.FromArgb.
            w.WriteElementString("BackColor", BackColor.ToArgb)
            w.WriteElementString("FrontColor", FrontColor.ToArgb)
            w.WriteElementString("LineIsVisible", LineIsVisible)
            w.WriteElementString("ShowValue", ShowValue)
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Takes the child nodes of a BoreholeColumnAxisSetting element. Order doesn't matter,
        ''' unknown names are skipped, and fields whose element is absent keep their current value,
        ''' so older files load with defaults. A text that can't be converted raises an exception.
        ''' </summary>
        Public Sub ReadFromXml(ByRef xl As XmlNodeList)

            For Each x1 As XmlNode In xl
                Dim i As Integer
                Select Case x1.LocalName
                    Case "Type" : Type = x1.InnerText
                    Case "SubType" : SubType = x1.InnerText
                    Case "AutoScale" : AutoScale = x1.InnerText
                    Case "ValMin" : ValMin = x1.InnerText
                    Case "ValMax" : ValMax = x1.InnerText
                    Case "MajorStep" : MajorStep = x1.InnerText
                    Case "MinorStepVisible" : MinorStepVisible = CType(x1.InnerText, Boolean)
                    Case "MinorStep" : MinorStep = x1.InnerText
                    Case "HeaderTitle" : HeaderTitle = x1.InnerText
                    ' FontFromXML gets the font element's own child nodes, the layout written by
                    ' FontToXML.
                    Case "HeaderFont" : FontFromXML(HeaderFont, x1.ChildNodes)
                    Case "MarkerStyle" : MarkerStyle = x1.InnerText
                    Case "MarkerSize" : MarkerSize = x1.InnerText
                    ' The ARGB text is first converted to an Integer and then to a Color.
                    Case "BackColor" : i = x1.InnerText : BackColor = Color.FromArgb(i)
                    Case "UseBackColor" : UseBackColor = x1.InnerText
                    Case "FrontColor" : i = x1.InnerText : FrontColor = Color.FromArgb(i)
                    Case "ValueFont" : FontFromXML(ValueFont, x1.ChildNodes)
                    Case "LineIsVisible" : LineIsVisible = x1.InnerText
                    Case "ShowValue" : ShowValue = x1.InnerText
                End Select
            Next

        End Sub
    End Class

End Module

Public Module MOD_BoreholeSample

    ''' <summary>
    ''' One sampled interval of a borehole, with its sampler type code, blow counts and core
    ''' recovery values; -1 in the counts and recovery fields stands for a value not entered.
    ''' </summary>
    Public Class BoreHoleSample
        Public Name As String
        Public DataBaseID As Integer = -1
        Public StartDepth, EndDepth As Double
        Public Type As Integer
        Public StartDistanceNoData As Double = 0
        Public EndDistanceNoData As Double

        ''' <summary>
        ''' Sampler type codes 0 to 11, the values stored in Type and used as Case labels by both
        ''' description functions.
        ''' </summary>
        Public Const Type_DriveBarrel As Integer = 0
        Public Const Type_CoreSample As Integer = 1
        Public Const Type_Auger As Integer = 2
        Public Const Type_Percussion As Integer = 3
        Public Const Type_SPT As Integer = 4
        Public Const Type_ShelbyTube As Integer = 5
        Public Const Type_PT As Integer = 6
        Public Const Type_SH As Integer = 7
        Public Const Type_C As Integer = 8
        Public Const Type_CA As Integer = 9
        Public Const Type_DamesMoore As Integer = 10
        Public Const Type_Osterberg As Integer = 11

        Public N1 As Integer = -1
        Public N2 As Integer = -1
        Public N3 As Integer = -1
        Public N4 As Integer = -1
        Public NSPT As Integer = -1
        Public LimitDistanceSPT As Double = 0

        Public TCR As Double = -1
        Public SCR As Double = -1
        Public RQD As Double = -1
        Public FI As Double = -1

        ''' <summary>
        ''' Short sampler code for the log column. A code outside 0 to 11 matches no Case and the
        ''' function returns Nothing, whereas ReturnSamplerFull returns an empty string.
        ''' </summary>
        Public Shared Function ReturnSamplerQuickDescribe(ByRef TYP As Integer) As String
            Select Case TYP
                Case BoreHoleSample.Type_DriveBarrel : Return "DB"
                Case BoreHoleSample.Type_CoreSample : Return "CS"
                Case BoreHoleSample.Type_Auger : Return "HA"
                Case BoreHoleSample.Type_Percussion : Return "PR"
                Case BoreHoleSample.Type_SPT : Return "SPT"
                Case BoreHoleSample.Type_ShelbyTube : Return "SLB"
                Case BoreHoleSample.Type_PT : Return "PT"
                Case BoreHoleSample.Type_SH : Return "S&H"
                Case BoreHoleSample.Type_C : Return "CB"
                Case BoreHoleSample.Type_CA : Return "CAL"
                Case BoreHoleSample.Type_DamesMoore : Return "DM"
                Case BoreHoleSample.Type_Osterberg : Return "OST"
            End Select
        End Function
        Public Shared Function ReturnSamplerFull(ByRef TYP As Integer) As String
            Select Case TYP
                Case BoreHoleSample.Type_DriveBarrel : Return "Drive barrel"
                Case BoreHoleSample.Type_CoreSample : Return "Core sample"
                Case BoreHoleSample.Type_Auger : Return "Auger"
                Case BoreHoleSample.Type_Percussion : Return "Percusion"
                Case BoreHoleSample.Type_SPT : Return "Standard Penetration Test"
                Case BoreHoleSample.Type_ShelbyTube : Return "Shelby tube"
                Case BoreHoleSample.Type_PT : Return "Pitcher tube"
                Case BoreHoleSample.Type_SH : Return "Sprague & Henwood"
                Case BoreHoleSample.Type_C : Return "Core barrel"
                Case BoreHoleSample.Type_CA : Return "California split barrel"
                Case BoreHoleSample.Type_DamesMoore : Return "Dames Moore sampler"
                Case BoreHoleSample.Type_Osterberg : Return "Osterberg sampler"
                Case Else : Return ""
            End Select
        End Function
        ''' <summary>
        ''' Builds the blow count label, one count per line. Without a first count the result is
        ''' Nothing. N2 and N3 are each added when non-negative, independently, and N4 is not shown.
        ''' </summary>
        Public Function ReturnN1N2N3() As String
            Dim temp As New List(Of String)
            If N1 < 0 Then Return Nothing
            temp.Add(CStr(N1))
            If N2 >= 0 Then temp.Add(CStr(N2))
            If N3 >= 0 Then temp.Add(CStr(N3))
            ' A positive limit distance is appended to the last count shown. Example: N1 = 5, N2 =
            ' 12, N3 = -1, limit 3 and UnitSystem 1 give "5", a line break, then 12/3 followed by
            ' a double quote.
            If LimitDistanceSPT > 0 Then
                Dim un As String = CStr(Chr(34)) ' "
                ' The unit suffix is a double quote character by default and "cm" when the project
                ' unit system is above 1.
                If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > 1 Then un = "cm"
                temp(temp.Count - 1) &= "/" & LimitDistanceSPT & un
            End If
            ' temp has at least one entry here because N1 was added, so temp(0) is safe.
            Dim tt As String = temp(0)
            If temp.Count > 1 Then
                For k = 1 To temp.Count - 1
                    tt &= vbCrLf & temp(k)
                Next
            End If
            Return tt
        End Function

        ''' <summary>
        ''' Field-by-field copy. Every member is a value type or a string, so the copy is
        ''' independent of the original.
        ''' </summary>
        Public Function Clone() As BoreHoleSample
            Dim B As New BoreHoleSample
            B.Name = Name
            B.StartDepth = StartDepth
            B.EndDepth = EndDepth
            B.Type = Type
            B.StartDistanceNoData = StartDistanceNoData
            B.EndDistanceNoData = EndDistanceNoData
            B.N1 = N1 : B.N2 = N2 : B.N3 = N3 : B.N4 = N4
            B.NSPT = NSPT : B.LimitDistanceSPT = LimitDistanceSPT
            B.TCR = TCR
            B.SCR = SCR
            B.RQD = RQD
            B.FI = FI
            Return B
        End Function
        ''' <summary>
        ''' Writes the same fields that Clone copies, one element each, under a BoreholeSample
        ''' element carrying the given ID.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef id As String)
            w.WriteStartElement("BoreholeSample")
            w.WriteAttributeString("ID", id)
            w.WriteElementString("Name", Name)
            w.WriteElementString("StartDepth", StartDepth)
            w.WriteElementString("EndDepth", EndDepth)
            w.WriteElementString("Type", Type)
            w.WriteElementString("N1", N1)
            w.WriteElementString("N2", N2)
            w.WriteElementString("N3", N3)
            w.WriteElementString("N4", N4)
            w.WriteElementString("NSPT", NSPT)
            w.WriteElementString("LimitDistanceSPT", LimitDistanceSPT)
            w.WriteElementString("StartDistanceNoData", StartDistanceNoData)
            w.WriteElementString("EndDistanceNoData", EndDistanceNoData)
            w.WriteElementString("TCR", TCR)
            w.WriteElementString("SCR", SCR)
            w.WriteElementString("RQD", RQD)
            w.WriteElementString("FI", FI)
            w.WriteEndElement()  'BoreholeSample
        End Sub
        ''' <summary>
        ''' Reads the child nodes of a BoreholeSample element by local name. Missing elements leave
        ''' their field unchanged and unknown ones are ignored. Each text is converted implicitly,
        ''' so a malformed number raises an exception.
        ''' </summary>
        Public Sub ReadFromXML(ByRef w As XmlNodeList)
            For Each x1 As XmlNode In w
                Select Case x1.LocalName
                    Case "Name" : Name = x1.InnerText
                    Case "StartDepth" : StartDepth = x1.InnerText
                    Case "EndDepth" : EndDepth = x1.InnerText
                    Case "Type" : Type = x1.InnerText
                    Case "N1" : N1 = x1.InnerText
                    Case "N2" : N2 = x1.InnerText
                    Case "N3" : N3 = x1.InnerText
                    Case "N4" : N4 = x1.InnerText
                    Case "NSPT" : NSPT = CInt(x1.InnerText)
                    Case "LimitDistanceSPT" : LimitDistanceSPT = x1.InnerText
                    Case "StartDistanceNoData" : StartDistanceNoData = x1.InnerText
                    Case "EndDistanceNoData" : EndDistanceNoData = x1.InnerText
                    Case "TCR" : TCR = x1.InnerText
                    Case "SCR" : SCR = x1.InnerText
                    Case "RQD" : RQD = x1.InnerText
                    Case "FI" : FI = x1.InnerText
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Depths and no-data distances are multiplied by u.L, but LimitDistanceSPT is multiplied
        ''' by u.Dx, so the two groups can change by different factors. Counts and recovery values
        ''' are left untouched.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As UnitConversion, DoRound As Boolean)
            StartDepth *= u.L
            EndDepth *= u.L
            EndDistanceNoData *= u.L
            StartDistanceNoData *= u.L
            LimitDistanceSPT *= u.Dx


            ' Rounding is optional, so repeated conversions can keep full precision. Lengths round
            ' to u.rL decimals and the limit distance to u.rDx decimals.
            If DoRound Then
                StartDepth = Math.Round(StartDepth, u.rL)
                EndDepth = Math.Round(EndDepth, u.rL)
                EndDistanceNoData = Math.Round(EndDistanceNoData, u.rL)
                StartDistanceNoData = Math.Round(StartDistanceNoData, u.rL)
                LimitDistanceSPT = Math.Round(LimitDistanceSPT, u.rDx)
            End If
        End Sub
    End Class

End Module
End Namespace
