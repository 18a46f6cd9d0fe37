' Stores per-code settings (MultCodeUse) and basal factor-of-safety records (BasalFSmethod), each
' pairing an integer equation code with an FS value. A BasalFSmethod record can be saved as one
' delimited text line (ToString/FromString) or as XML. WriteXMLlist opens a list element and calls
' WriteToXML for each record. ReadXMLlist rebuilds the list by calling ReadXML on each matching
' child. The Copy overloads make field-by-field copies of one record or of a whole list, and the
' lookups scan lists in order and take the first match.
Imports System.Xml
Imports ClipperLib
Imports DEEPEX2014.MOD_SectionClass
Imports DEEPEX2014.MOD_StageClass.Excav
Imports DEEPEX2014.MOD_StageClass.Stage
Imports DEEPEX2014.MOD_StageClass.TheYard

Namespace DEEPEX2014
Partial Module MOD_StageClass


    Partial Public Class MultCodeUse

        ''' <summary>
        ''' Matches child elements by local name and ignores any others; InnerText is converted
        ''' implicitly into each field, so text that will not convert throws, and a missing element
        ''' leaves its field unchanged.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "UseCode" : UseCode = xn.InnerText
                    Case "UserCodeIndex" : UserCodeIndex = xn.InnerText
                    Case "CodeIsIncluded" : CodesIsIncluded = xn.InnerText
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Linear scan that returns the first entry whose UserCodeIndex equals iCODE, or Nothing
        ''' when no entry matches or the list is empty.
        ''' </summary>
        Public Shared Function ReturnFromCodeIndex(ByRef L As List(Of MultCodeUse), ByRef iCODE As Integer) As MultCodeUse
            For Each CC As MultCodeUse In L
                If CC.UserCodeIndex = iCODE Then Return CC
            Next
            Return Nothing
        End Function

    End Class

    Public Class BasalFSmethod
        Public BasalFS_equation As Integer
        Public FSbasal As Double
        Public Sub New(Optional MyMethod As Integer = 0)
            BasalFS_equation = MyMethod
        End Sub

        Public Sub Copy(ByRef B2 As BasalFSmethod)
            ' B2 is ByRef, so the new instance created here replaces the caller's Nothing
            ' variable.
            If B2 Is Nothing Then B2 = New BasalFSmethod(0)
            B2.BasalFS_equation = BasalFS_equation
            B2.FSbasal = FSbasal
        End Sub
        Public Sub Copy(ByRef B1 As List(Of BasalFSmethod), ByRef B2 As List(Of BasalFSmethod))
            ' B2 is emptied before filling, so whatever it held is lost; this overload uses only
            ' its arguments, not Me.
            B2.Clear()
            For i As Integer = 0 To B1.Count - 1
                Dim T = New BasalFSmethod()
                B1(i).Copy(T)
                B2.Add(T)
            Next
        End Sub

        ''' <summary>
        ''' Returns True and writes FS from the first entry whose code is 2; otherwise the result
        ''' stays False and FS keeps its incoming value.
        ''' </summary>
        Public Function HasBASALFS_Equation_Circular(ByRef L As List(Of BasalFSmethod), ByRef FS As Double) As Boolean
            For i As Integer = 0 To L.Count - 1
                If L(i).BasalFS_equation = 2 Then
                    FS = L(i).FSbasal
                    HasBASALFS_Equation_Circular = True
                    Exit For
                End If
            Next
        End Function
        Public Overloads Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            Dim s As String
            ' Writes one line, code then value; for example code 1, FS 1.5 and DIVS "," give
            ' "1,1.5" followed by CR LF. MyVER is not used.
            s = BasalFS_equation & DIVS & FSbasal & vbCrLf
            ToString = s
        End Function
        Public Overloads Sub FromString(ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double)
            ' Reads the fields in the order ToString writes them: first up to DIVS, then up to the
            ' line break.
            BasalFS_equation = GetTextToCharNew(e, n, DIVS)
            FSbasal = GetTextToCharNew(e, n, vbCrLf)
        End Sub
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of BasalFSmethod), ByRef GENNAME As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")
            ' Starts at -1 so the records get IDs 0, 1, 2 in list order.
            Dim ii As Integer = -1
            For Each S As BasalFSmethod In L
                ii += 1
                S.WriteToXML(w, ii)
            Next
            w.WriteEndElement()
        End Sub
        Overloads Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("BasalFSmethod")
            w.WriteAttributeString("ID", ID)
            ' These element names are the ones ReadXML matches, with the same capital E in
            ' BasalFS_Equation.
            w.WriteElementString("BasalFS_Equation", BasalFS_equation)
            w.WriteElementString("FSbasal", FSbasal)
            w.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of BasalFSmethod))
            ' The list is cleared first, and only children named BasalFSmethod become entries.
            L.Clear()
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "BasalFSmethod"
                        Dim s = New BasalFSmethod
                        s.ReadXML(xn.ChildNodes)
                        L.Add(s)
                End Select
            Next
        End Sub
        Public Overloads Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "BasalFS_Equation" : BasalFS_equation = xn.InnerText
                    Case "FSbasal" : FSbasal = xn.InnerText
                End Select
            Next
        End Sub

    End Class

End Module
End Namespace
