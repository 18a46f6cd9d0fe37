' Builds and stores cone penetration logs. CPTlog fills its Samples array of CPTlogPoint either
' from a saved XML node or by reading an open legacy file number to its end.
' ImportAcsDrillingRecord reads a fixed-column text layout, and ImportGEFDrillingRecord reads
' files whose columns are declared by #COLUMNINFO lines. Both importers chain depths, so each
' point starts where the previous one ended. Both then pass the collected unit tokens to
' HandleACSUnits, which converts depths and pressures into the project's unit system. CPTlogPoint
' holds one depth interval's statistics and raw readings and writes them as delimited text.
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.Mod_Math
Imports GeometryLibNet


Namespace DEEPEX2014
Partial Module MOD_ImportCPT
    Partial Public Class CPTlog

        ''' <summary>
        ''' Each value is converted implicitly from the element text, so a non-numeric value in a
        ''' numeric element raises an error. Number_of_Samples must come before CPTlogSamples in the
        ''' XML, because it sizes the sample array.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xL As System.Xml.XmlNode)

            For Each xC As System.Xml.XmlNode In xL.ChildNodes
                Select Case xC.LocalName
                    Case "Name" : Name = xC.InnerText
                    Case "Number_of_Samples" : Number_of_Samples = xC.InnerText
                    Case "Test_Depth" : Test_Depth = xC.InnerText
                    Case "WaterDepth" : WaterDepth = xC.InnerText
                    Case "Units" : Units = xC.InnerText
                    Case "nKT" : nKT = xC.InnerText
                    Case "alpha" : alpha = xC.InnerText
                    Case "Maxfs" : Maxfs = xC.InnerText
                    Case "Maxqt" : Maxqt = xC.InnerText
                    Case "MaxU" : MaxU = xC.InnerText
                    Case "MinU" : MinU = xC.InnerText
                    Case "CPTlogSamples"
                        ' ReDim gives Number_of_Samples + 1 slots, 0 to Number_of_Samples, so IDs
                        ' can run from 0 to that count. A slot whose ID does not appear stays
                        ' Nothing.
                        ReDim Samples(Number_of_Samples)
                        Dim C As Integer
                        For Each xxC As System.Xml.XmlNode In xC.ChildNodes

                            ' Each sample element is placed by its own ID attribute, not by its
                            ' position among the children.
                            C = xxC.Attributes("ID").InnerText
                            Samples(C) = New CPTlogPoint
                            Samples(C).ReadFromXML(xxC)
                        Next
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Works as a two-state reader. Header lines set the name and water depth. The " Depth"
        ''' line, with the two lines after it, gives the unit tokens and column widths. Each later
        ''' line is then a sample, until a line shorter than two characters ends the block.
        ''' </summary>
        Public Sub ImportAcsDrillingRecord(ByRef nFile As Integer, ByRef MyI As ProjectInformation)
            Dim sIN As String
            Dim sC As Integer = -1
            Dim vL() As String
            Dim chStart As New System.Collections.Generic.List(Of Integer)
            Dim chEnd As New System.Collections.Generic.List(Of Integer)
            Dim startSamples As Boolean
            Dim UkQC As String, UkU As String, UkL As String
            While Not EOF(nFile)
                sIN = LineInput(nFile)
                If startSamples Then
                    If sIN.Length < 2 Then
                        startSamples = False
                    Else
                        AddCPTlogPoint()
                        ' The new point is taken as the last slot of Samples after AddCPTlogPoint.
                        sC = Samples.GetUpperBound(0)
                        Dim CPTlst As New System.Collections.Generic.List(Of String)
                        CPTlst = SplitStringWithCols(sIN, chStart, chEnd)
                        ReadACDSample(CPTlst, Samples(sC))
                        ' Depths are chained: each point starts at the previous point's end depth.
                        ' The first point keeps its default start depth.
                        If sC > 0 Then
                            Samples(sC).StartDepth = Samples(sC - 1).EndDepth
                        End If
                    End If
                Else
                    If sIN.StartsWith("Data File") Then
                        vL = Split(sIN, ":")
                        ' The name is the text after the last colon, with leading spaces removed.
                        Name = vL(vL.GetUpperBound(0)).TrimStart(" ")
                    ElseIf sIN.StartsWith("GW During Test") Then
                        Dim WD As String
                        ' Takes at most 10 characters after the colon, so a short line is not read
                        ' past its end.
                        WD = (sIN.Substring(sIN.IndexOf(":") + 1, Math.Min(10, sIN.Length - sIN.IndexOf(":") - 1)))
                        WD = WD.Replace(" ", "")
                        Dim MyWD As String
                        ' Only characters that parse as a digit are kept, and any other character
                        ' raises an error that is ignored. For example, "12 ft" becomes "12ft" and
                        ' then "12". The loop also runs one index past the end, and that error is
                        ' ignored the same way.
                        For C = 0 To WD.Length
                            Try
                                Dim DN As Integer = CInt(WD.Substring(C, 1))
                                MyWD = MyWD & DN
                            Catch ex As Exception

                            End Try
                        Next
                        If Len(MyWD) > 0 Then
                            WaterDepth = MyWD
                        End If
                    ElseIf sIN.StartsWith(" Depth") Then
                        ' The line after " Depth" holds the unit tokens. Empty entries from
                        ' repeated spaces are removed from the back, so the indexes of the
                        ' remaining tokens stay valid while deleting.
                        sIN = LineInput(nFile)
                        Dim vsplit() As String
                        vsplit = sIN.Split(" ")
                        For i = vsplit.Length - 1 To 0 Step -1
                            If vsplit(i) = "" Then
                                Array_RemoveItem(vsplit, i)
                            End If
                        Next
                        vsplit(0) = vsplit(0).Replace(" ", "")
                        UkQC = vsplit(0)
                        vsplit(1) = vsplit(1).Replace(" ", "")
                        UkU = vsplit(1)
                        vsplit(6) = vsplit(6).Replace(" ", "")
                        ' Token 0 is later used as the length unit, token 1 as the qc and fs
                        ' stress unit, and token 6 as the u2 pressure unit. These are the same
                        ' column positions ReadACDSample reads.
                        UkL = vsplit(6)
                        sIN = LineInput(nFile)
                        sIN = sIN.TrimStart(" ")
                        ' Splitting the header on single spaces keeps an empty token for each
                        ' extra space, so the spacing sets the column widths. For "Depth Qc", the
                        ' first column is 0 to 6 and the second starts at 7, ending at 9.
                        vL = sIN.Split(" ")
                        Dim cc As Integer = 0
                        Dim cJ As Integer = 1
                        For I = 0 To vL.GetUpperBound(0)
                            chStart.Add(cc)
                            cJ += vL(I).Length
                            chEnd.Add(cJ)
                            cJ = cJ + 1
                            cc = cJ
                        Next
                        startSamples = True
                    End If
                End If
            End While
            ' The arguments are passed in the order HandleACSUnits expects: stress unit, then
            ' length unit, then pressure unit.
            HandleACSUnits(UkU, UkQC, UkL, MyI)

        End Sub
        ''' <summary>
        ''' Column 0 is the end depth, 1 is qc, 6 is u2 and 7 is the friction ratio in percent.
        ''' Sleeve friction is derived from them, so qc = 10 with Rf = 2 gives fs = 0.2. Text that
        ''' is not numeric throws from CDbl, and nothing here catches it.
        ''' </summary>
        Private Sub ReadACDSample(ByRef S1 As System.Collections.Generic.List(Of String), ByRef C1 As CPTlogPoint)
            Dim Rf As Double
            C1.EndDepth = CDbl(S1(0))
            C1.MyData.qc = CDbl(S1(1))
            C1.MyData.u2 = CDbl(S1(6))
            Rf = CDbl(S1(7))
            C1.MyData.fs = C1.MyData.qc * Rf / 100


        End Sub
        ''' <summary>
        ''' Unit tokens are mapped to integer codes, and every sample is converted in place. The
        ''' default targets are 1 for length and 2 for stress and pressure; UnitSystem 2 switches
        ''' all three to 0. Samples must already be allocated.
        ''' </summary>
        Private Sub HandleACSUnits(ByRef UnitQCS As String, ByRef UnitL As String, ByRef UnitUS As String, ByRef MyI As ProjectInformation)
            Dim uLen As Integer = ReturnUnitLength(UnitL)
            Dim uQCS As Integer = ReturnUnitStress(UnitQCS)
            Dim uQC As Integer = uQCS
            Dim uFS As Integer = ReturnUnitStress(UnitUS)
            Dim NewDistMeasure As Integer = 1
            Dim NewStressMeasure As Integer = 2
            Dim NewPressureMeasure As Integer = 2

            Select Case MyI.UnitSystem
                Case 2 : NewDistMeasure = 0 : NewStressMeasure = 0 : NewPressureMeasure = 0
                Case Else
            End Select
            Dim uFric As Integer = NewStressMeasure

            For I = 0 To Samples.GetUpperBound(0)
                Samples(I).StartDepth = ConvertLength(Samples(I).StartDepth, uLen, NewDistMeasure)
                Samples(I).EndDepth = ConvertLength(Samples(I).EndDepth, uLen, NewDistMeasure)

                Samples(I).MyData.qc = ConvertPressure(Samples(I).MyData.qc, uQCS, NewStressMeasure)
                ' Friction has no unit of its own, so it is converted from the qc unit to the
                ' target stress unit.
                Samples(I).MyData.fs = ConvertPressure(Samples(I).MyData.fs, uQC, uFric)
                Samples(I).MyData.u2 = ConvertPressure(Samples(I).MyData.u2, uFS, NewPressureMeasure)
            Next
        End Sub
        ''' <summary>
        ''' Cuts one substring per column from the start and end positions. A line shorter than the
        ''' last end position makes Substring throw.
        ''' </summary>
        Private Function SplitStringWithCols(ByRef s As String, ByRef ci As Generic.List(Of Integer), ByRef cj As Generic.List(Of Integer)) As System.Collections.Generic.List(Of String)
            Dim L As New System.Collections.Generic.List(Of String)
            Dim ss As String
            For I = 0 To ci.Count - 1
                ss = s.Substring(ci(I), cj(I) - ci(I))
                L.Add(ss)

            Next
            Return L


        End Function
        ''' <summary>
        ''' Header lines beginning with "#" are skipped, except #COLUMNINFO, which maps a 1-based
        ''' column number to depth, qc, fs or u2. Every other line is a data row split on single
        ''' spaces, so values must be separated by exactly one space.
        ''' </summary>
        Public Sub ImportGEFDrillingRecord(ByRef nFile As Integer, ByRef MyI As ProjectInformation)
            Dim sIN As String
            Dim vL() As String
            Dim sC As Integer = -1

            Dim Qc_Index As New System.Collections.Generic.List(Of Integer)
            Dim Qc_value As New System.Collections.Generic.List(Of Integer)
            Dim StringItems As New System.Collections.Generic.List(Of String)
            Dim UkD As String, UkQc As String, UKU As String
            Name = "GEF CPT"
            While Not EOF(nFile)
                sIN = LineInput(nFile)
                If sIN Is Nothing Then
                ElseIf sIN.StartsWith("#") Then
                    If sIN.StartsWith("#COLUMNINFO") Then
                        vL = sIN.Split(",")
                        Dim Id As Integer
                        Dim sDepthID() As String = vL(0).Split("=")
                        ' For "#COLUMNINFO= 1, m, penetration length, 1", the number after "=" is
                        ' 1, so the stored index is 0.
                        Id = sDepthID(1)
                        Id = Id - 1
                        Qc_Index.Add(Id)
                        vL(1) = vL(1).Replace(" ", "")
                        StringItems.Add(vL(1))
                        ' Quantity names are matched with their leading space, as they follow the
                        ' comma. Unknown quantities get code -1 and are skipped when rows are
                        ' read.
                        Select Case vL(2)
                            Case " penetration length"
                                Qc_value.Add(0) : UkD = vL(1)
                            Case " qc"
                                Qc_value.Add(1) : UkQc = vL(1)
                            Case " fs"
                                Qc_value.Add(2)
                            Case " u2"
                                Qc_value.Add(3) : UKU = vL(1)
                            Case Else
                                Qc_value.Add(-1)
                        End Select
                    End If
                Else
                    vL = sIN.Split(" ")
                    If vL Is Nothing Then
                    Else

                        AddCPTlogPoint()
                        sC = Samples.GetUpperBound(0)
                        For i = 0 To Qc_value.Count - 1
                            Select Case Qc_value(i)
                                Case 0
                                    ' Start depth is chained from the previous row only when a
                                    ' depth column is declared.
                                    Samples(sC).EndDepth = CDbl(vL(Qc_Index(i))) : If sC > 0 Then Samples(sC).StartDepth = Samples(sC - 1).EndDepth

                                Case 1 : Samples(sC).MyData.qc = CDbl(vL(Qc_Index(i)))
                                Case 2 : Samples(sC).MyData.fs = CDbl(vL(Qc_Index(i)))
                                Case 3 : Samples(sC).MyData.u2 = CDbl(vL(Qc_Index(i)))

                            End Select
                        Next
                        ' A row at depth 0 discards the whole Samples array and resets the count,
                        ' so only rows read after it are kept.
                        If Samples(sC).EndDepth = 0 Then
                            Samples = Nothing
                            sC = -1
                        Else
                            ' A row shallower than 0.5 with negative qc is removed: the array is
                            ' shrunk by one, or cleared if it was the only row.
                            If Samples(sC).EndDepth < 0.5 Then
                                If Samples(sC).MyData.qc < 0 Then
                                    If sC = 0 Then
                                        Samples = Nothing
                                        sC = -1
                                    Else
                                        ReDim Preserve Samples(sC - 1)
                                        sC = sC - 1
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End While
            ' Units are converted only if any rows survive. Friction is converted with the qc
            ' unit.
            If Samples IsNot Nothing Then HandleACSUnits(UkQc, UkD, UKU, MyI)
            ' Runs only with at least two points. For example, qc = -0.1 and fs = 0.05 become qc =
            ' 0 and qt = 0.05.
            If sC > 0 Then
                Test_Depth = Samples(sC).EndDepth
                For i = 0 To sC
                    Samples(i).MyData.qc = Math.Max(Samples(i).MyData.qc, 0)
                    Samples(i).MyData.qt = Samples(i).MyData.qc + Samples(i).MyData.fs
                Next
            End If
        End Sub

    End Class

    Partial Public Class CPTlogPoint
        Public StartDepth As Double
        Public EndDepth As Double
        Public Color As Integer
        Public MeanQt As Double
        Public StdDevQt As Double
        Public MeanFriction As Double
        Public StdDevFriction As Double
        Public MeanIc As Double
        Public SBTn As Integer
        Public SBTnDescription As String
        Public MeanKsbt As Double
        Public StdDevKsbt As Double
        Public MeanN60 As Double
        Public StdDevN60 As Double
        Public MeanEs As Double
        Public StdDevEs As Double
        Public MeanDr As Double
        Public StdDevDr As Double
        Public MeanPhi As Double
        Public StdDevPhi As Double
        Public MeanM As Double
        Public StdDevM As Double
        Public MeanG0 As Double
        Public StdDevG0 As Double
        Public MeanSu As Double
        Public StdDevSu As Double
        Public MeanSuRatio As Double
        Public StdDevSuRatio As Double
        Public MeanOCR As Double
        Public StdDevOCR As Double
        Public MeanGamma As Double
        Public StdDevGamma As Double
        Public Ko As Double
        Public SVt As Double
        Public Ustatic As Double
        Public SVeffect As Double
        Public MyData As CPT_RAW_DATA
        ''' <summary>
        ''' Copies C1's depths, colour, SBTn and all mean and standard-deviation fields into C2,
        ''' which must already exist. Ko, SVt, Ustatic, SVeffect and MyData are not copied.
        ''' </summary>
        Public Sub Copy(ByVal C1 As CPTlogPoint, ByRef C2 As CPTlogPoint)
            C2.StartDepth = C1.StartDepth
            C2.EndDepth = C1.EndDepth
            C2.Color = C1.Color
            C2.MeanQt = C1.MeanQt
            C2.MeanFriction = C1.MeanFriction
            C2.StdDevQt = C1.StdDevQt
            C2.StdDevFriction = C1.StdDevFriction
            C2.MeanIc = C1.MeanIc
            C2.SBTn = C1.SBTn
            C2.SBTnDescription = C1.SBTnDescription
            C2.MeanKsbt = C1.MeanKsbt
            C2.StdDevKsbt = C1.StdDevKsbt
            C2.MeanN60 = C1.MeanN60
            C2.StdDevN60 = C1.StdDevN60
            C2.MeanEs = C1.MeanEs
            C2.StdDevEs = C1.StdDevEs
            C2.MeanDr = C1.MeanDr
            C2.StdDevDr = C1.StdDevDr
            C2.MeanPhi = C1.MeanPhi
            C2.StdDevPhi = C1.StdDevPhi
            C2.MeanM = C1.MeanM
            C2.StdDevM = C1.StdDevM
            C2.MeanG0 = C1.MeanG0
            C2.StdDevG0 = C1.StdDevG0
            C2.MeanSu = C1.MeanSu
            C2.StdDevSu = C1.StdDevSu
            C2.MeanSuRatio = C1.MeanSuRatio
            C2.StdDevSuRatio = C1.StdDevSuRatio
            C2.MeanOCR = C1.MeanOCR
            C2.StdDevOCR = C1.StdDevOCR
            C2.MeanGamma = C1.MeanGamma
            C2.StdDevGamma = C1.StdDevGamma
        End Sub


        ''' <summary>
        ''' Writes the fields separated by D in a fixed order, which any reader of this text must
        ''' match. The first line holds 32 fields. When MyVER is 12.77 or higher, two more lines
        ''' follow: one with the four stress fields and one with twelve raw readings.
        ''' </summary>
        Public Function ToString(ByRef D As String, ByRef MyVER As Double) As String
            Dim C As String
            C = C & EndDepth & D
            C = C & Color & D
            C = C & MeanDr & D
            C = C & MeanEs & D
            C = C & MeanFriction & D
            C = C & MeanG0 & D
            C = C & MeanGamma & D
            C = C & MeanIc & D
            C = C & MeanKsbt & D
            C = C & MeanM & D
            C = C & MeanN60 & D
            C = C & MeanOCR & D
            C = C & MeanPhi & D
            C = C & MeanQt & D
            C = C & MeanSu & D
            C = C & MeanSuRatio & D
            C = C & SBTn & D
            ' An empty description is replaced with a single space, both in the output and in the
            ' field itself, so the delimited field is never empty.
            If SBTnDescription = "" Then SBTnDescription = " "
            C = C & SBTnDescription & D
            C = C & StartDepth & D
            C = C & StdDevDr & D
            C = C & StdDevEs & D
            C = C & StdDevFriction & D
            C = C & StdDevG0 & D
            C = C & StdDevGamma & D
            C = C & StdDevKsbt & D
            C = C & StdDevM & D
            C = C & StdDevN60 & D
            C = C & StdDevOCR & D
            C = C & StdDevPhi & D
            C = C & StdDevQt & D
            C = C & StdDevSu & D
            C = C & StdDevSuRatio & "" & vbNewLine
            If MyVER >= 12.77 Then
                C = C & Ko & D
                C = C & SVt & D
                C = C & Ustatic & D
                C = C & SVeffect & "" & vbNewLine
                C = C & MyData.Bq & D
                C = C & MyData.D_u & D
                C = C & MyData.Fratio & D
                C = C & MyData.fs & D
                C = C & MyData.Ic & D
                C = C & MyData.qc & D
                C = C & MyData.qt & D
                C = C & MyData.Q_t & D
                C = C & MyData.Q_tn & D
                C = C & MyData.Rf & D
                C = C & MyData.St & D
                C = C & MyData.u2 & "" & vbNewLine
            End If

            Return C
        End Function
        ''' <summary>
        ''' Soil type codes 1 to 9, each named by its category.
        ''' </summary>
        Public Const CPT_SoilType_SensitiveFineGrained = 1
        Public Const CPT_SoilType_OrganicSoilsClay = 2
        Public Const CPT_SoilType_Clays_SiltyClay_To_Clay = 3
        Public Const CPT_SoilType_SiltMixtures_ClayeySilt_To_SiltyClay = 4
        Public Const CPT_SoilType_SandMixtures_SiltySand_to_SandySilt = 5
        Public Const CPT_SoilType_Sands_CleanSand_To_SiltySand = 6
        Public Const CPT_SoilType_GravellySand_To_DenseSand = 7
        Public Const CPT_SoilType_VeryStiffSand_To_ClayeySand = 8
        Public Const CPT_SoilType_VeryStiffFineGrained = 9
    End Class

End Module
End Namespace
