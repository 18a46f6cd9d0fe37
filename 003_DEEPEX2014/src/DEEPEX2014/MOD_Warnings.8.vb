' Gives a warning record its copy, text-report and XML save/load operations. WriteXMLlist wraps a
' list in one element and has each item write itself through WriteToXML. ReadXMLlist reverses
' this: it clears the target list and rebuilds one Warning per matching node via ReadXML. The
' element names written by WriteToXML are the names ReadXML switches on, so renaming one side
' stops saved files from loading that field. GenerateReportString turns a single warning into
' readable lines in Italian or English, chosen by LangNumber.
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_Warnings

    Partial Public Class Warning

        ''' <summary>
        ''' Copies each field listed here from W1 into W2 by plain assignment. Me is not read, so
        ''' the call works from any instance, but W2 must already exist. A field added to the class
        ''' must also be added here, or copies will keep W2's old value for it.
        ''' </summary>
        Public Sub Copy(ByRef W1 As Warning, ByRef W2 As Warning)

            W2.BaseID = W1.BaseID
            W2.Type = W1.Type
            W2.Name = W1.Name
            W2.Subject = W1.Subject
            W2.SubjectType = W1.SubjectType
            W2.AnalysisType = W1.AnalysisType
            W2.Description = W1.Description
            W2.Recommend = W1.Recommend
            W2.ActionDirection = W1.ActionDirection
            W2.MyU = W1.MyU
            W2.ValueRec = W1.ValueRec
            W2.UnitType = W1.UnitType
            W2.Comparison = W1.Comparison
            W2.ActionLauches = W1.ActionLauches

            W2.DSindex = W1.DSindex
            W2.WLindex = W1.WLindex
            W2.Index = W1.Index
            W2.StageNo = W1.StageNo
            W2.Value = W1.Value
            W2.Critical = W1.Critical
            W2.Vital = W1.Vital
            W2.IsResolved = W1.IsResolved

        End Sub

        ''' <summary>
        ''' Builds the report by appending to one string, and iWar is only printed as the warning's
        ''' number. LangNumber = 1 selects Italian text and any other value selects English; both
        ''' branches test the same fields in the same order. Example: iWar 3, Vital True, StageNo 2,
        ''' WLindex 1 and Index -1 give "Warning number: 3, warning is critical." then "Applies to
        ''' stage number 2, right wall." followed by the description, value, recommended value and
        ''' action lines.
        ''' </summary>
        Public Function GenerateReportString(ByRef iWar As Integer) As String
            Dim ReportString As String

            If LangNumber = 1 Then
                ReportString = "Avviso numero: " & iWar

                If Vital Then
                    ReportString = ReportString & ", l’avviso è critico." & vbCrLf
                Else
                    ReportString = ReportString & ", l’avviso è una raccomandazione generale." & vbCrLf
                End If

                ReportString = ReportString & "Relativo "

                ' A negative stage number means the warning spans all stages instead of naming
                ' one.
                If StageNo >= 0 Then
                    ReportString = ReportString & "alla fase nr. " & StageNo
                Else
                    ReportString = ReportString & "a tutte le fasi "
                End If

                ' Only 0 and 1 name a wall, and a negative index reports all walls. A value of 2
                ' or more appends no wall text, so the sentence ends after the stage part.
                If WLindex >= 0 Then
                    If WLindex = 0 Then ReportString = ReportString & ", paratia sinistra."
                    If WLindex = 1 Then ReportString = ReportString & ", paratia destra."
                Else
                    ReportString = ReportString & ", entrambe le paratie."
                End If

                ReportString = ReportString & vbCrLf
                ReportString = ReportString & "Descrizione: " & Description & vbCrLf
                ReportString = ReportString & "Valore attuale = " & Value & vbCrLf
                ReportString = ReportString & "Valore raccomandato " & ValueRec & vbCrLf
                ReportString = ReportString & "Azione consigliata: " & Recommend & vbCrLf


                ' A negative Index means the warning is not tied to a particular item, so the item
                ' line is left out.
                If Index >= 0 Then
                    ReportString = ReportString & "Relativo all’oggetto di indice " & Index & vbCrLf
                Else
                End If
            Else
                ReportString = "Warning number: " & iWar

                If Vital Then
                    ReportString = ReportString & ", warning is critical." & vbCrLf
                Else
                    ReportString = ReportString & ", warning is general recommendation." & vbCrLf
                End If

                ReportString = ReportString & "Applies to "

                If StageNo >= 0 Then
                    ReportString = ReportString & "stage number " & StageNo
                Else
                    ReportString = ReportString & "all stages"
                End If

                If WLindex >= 0 Then
                    If WLindex = 0 Then ReportString = ReportString & ",  left wall."
                    If WLindex = 1 Then ReportString = ReportString & ", right wall."
                Else
                    ReportString = ReportString & ", all walls."
                End If

                ReportString = ReportString & vbCrLf
                ReportString = ReportString & "Description: " & Description & vbCrLf
                ReportString = ReportString & "Current value= " & Value & vbCrLf
                ReportString = ReportString & "Recommended value " & ValueRec & vbCrLf
                ReportString = ReportString & "Suggested action: " & Recommend & vbCrLf


                If Index >= 0 Then
                    ReportString = ReportString & "Applies to item index " & Index & vbCrLf
                Else
                End If
                ReportString = ReportString & vbCrLf

            End If

            Return ReportString

        End Function

        ''' <summary>
        ''' Writes one wrapper element named by GENNAME with ID "List", then one child per item. An
        ''' empty list still produces the wrapper element with no children, which ReadXMLlist reads
        ''' back as an empty list.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of Warning), ByRef GENNAME As String)

            Dim Cont As Integer

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")

            ' Starting at -1 and incrementing before each write numbers the items 0, 1, 2 and so
            ' on in list order; each integer becomes the text of that item's ID attribute.
            Cont = -1

            For Each Item In L
                Cont = Cont + 1
                Item.WriteToXML(w, Cont)
            Next

            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' wn is expected to hold the children of the wrapper element written by WriteXMLlist.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of Warning))
            Dim w As Warning

            ' Clearing first makes the call replace the list's contents rather than add to them.
            L.Clear()

            For Each WL As XmlNode In wn
                ' Only nodes whose local name is Warning become items, so whitespace, comments and
                ' other elements are skipped. Each item starts as a new Warning, so fields missing
                ' from the XML keep the values a new instance starts with.
                Select Case WL.LocalName
                    Case "Warning"
                        w = New Warning
                        w.ReadXML(WL.ChildNodes)
                        L.Add(w)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes one Warning element whose child element names are the Case labels in ReadXML. Any
        ''' field that is not a string is converted to text by Visual Basic when passed to
        ''' WriteElementString.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("Warning")

            w.WriteAttributeString("ID", ID)

            w.WriteElementString("BaseID", BaseID)
            w.WriteElementString("Type", Type)
            w.WriteElementString("Name", Name)
            w.WriteElementString("Subject", Subject)
            w.WriteElementString("SubjectType", SubjectType)
            w.WriteElementString("AnalysisType", AnalysisType)
            w.WriteElementString("Description", Description)
            w.WriteElementString("Recommend", Recommend)
            w.WriteElementString("ActionDirection", ActionDirection)
            w.WriteElementString("MyU", MyU)
            w.WriteElementString("ValueRec", ValueRec)
            w.WriteElementString("UnitType", UnitType)
            w.WriteElementString("Comparison", Comparison)
            w.WriteElementString("ActionLauches", ActionDirection)

            w.WriteElementString("DSindex", DSindex)
            w.WriteElementString("WLindex", WLindex)
            w.WriteElementString("Index", Index)
            w.WriteElementString("StageNo", StageNo)
            w.WriteElementString("Value", Value)
            w.WriteElementString("Critical", Critical)
            w.WriteElementString("Vital", Vital)
            w.WriteElementString("IsResolved", IsResolved)

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Fills fields by matching each child's local name. Element order therefore does not
        ''' matter, unknown names are ignored, and a repeated name leaves its last value. InnerText
        ''' is always text, so assigning it to a field of another type relies on Visual Basic
        ''' conversion, which throws when the text does not parse as that type.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each LN As XmlNode In wn
                Select Case LN.LocalName
                    Case "BaseID"
                        BaseID = LN.InnerText
                    Case "Type"
                        Type = LN.InnerText
                    Case "Name"
                        Name = LN.InnerText
                    Case "Subject"
                        Subject = LN.InnerText
                    Case "SubjectType"
                        SubjectType = LN.InnerText
                    Case "AnalysisType"
                        AnalysisType = LN.InnerText
                    Case "Description"
                        Description = LN.InnerText
                    Case "Recommend"
                        Recommend = LN.InnerText
                    Case "ActionDirection"
                        ActionDirection = LN.InnerText
                    Case "MyU"
                        MyU = LN.InnerText
                    Case "ValueRec"
                        ValueRec = LN.InnerText
                    Case "UnitType"
                        UnitType = LN.InnerText
                    Case "Comparison"
                        Comparison = LN.InnerText
                    Case "ActionLauches"
                        ActionDirection = LN.InnerText

                    Case "DSindex"
                        DSindex = LN.InnerText
                    Case "WLindex"
                        WLindex = LN.InnerText
                    Case "Index"
                        Index = LN.InnerText
                    Case "StageNo"
                        StageNo = LN.InnerText
                    Case "Value"
                        Value = LN.InnerText
                    Case "Critical"
                        Critical = LN.InnerText
                    Case "Vital"
                        Vital = LN.InnerText
                    Case "IsResolved"
                        IsResolved = LN.InnerText

                End Select
            Next


        End Sub

    End Class

End Module
End Namespace
