' Keeps one set of slope-search settings per construction stage, found by the StageNumber field
' rather than by list position. Lookups scan the list and take the first entry whose stage
' matches, and the add, delete and renumber helpers all rely on that lookup or the same scan.
' Add-or-adjust overwrites an existing entry's settings, while add-only leaves an existing entry
' untouched. The list round-trips through XML as a named wrapper element holding one element per
' entry. DeleteStage and InsertStage renumber the entries so they keep following the stages after
' the stage list is edited.
Namespace DEEPEX2014
Public Module MOD_SlopeStabilityStage
    Public Class SlopeStabilityStageAssumptions
        ''' <summary>
        ''' Uniqueness per stage is kept by the add helpers only; a list loaded from XML is not
        ''' checked for repeated stage numbers.
        ''' </summary>
        Public StageNumber As Integer 'stage number 1 to N, 0 is initial earth pressures
        Public SlopeSR As SlopeSearch 'slope stability settings

        Shared Sub AddAdjustForStage(ByRef L As List(Of SlopeStabilityStageAssumptions), ByRef MyN As Integer, ByRef SLBASE As SlopeSearch)
            ' Only the first entry with this stage number is found, so if a list holds repeats,
            ' the later ones are never adjusted here.
            Dim l0 = GetObjectIndexFromStageNumber(L, MyN)
            Dim MO As SlopeStabilityStageAssumptions
            If l0 < 0 Then
                MO = New SlopeStabilityStageAssumptions
                ' A new entry starts as a copy of the base settings, with the code-case flag
                ' always True.
                CopySlopeSearch(SLBASE, MO.SlopeSR, True)
                MO.StageNumber = MyN
                L.Add(MO)
            Else
                ' The existing entry is overwritten in place, so it keeps its list position and
                ' stage number.
                CopySlopeSearch(SLBASE, L(l0).SlopeSR, True)
            End If
        End Sub

        Shared Sub AddOnlyIfDoesNotExistForStage(ByRef L As List(Of SlopeStabilityStageAssumptions), ByRef MyN As Integer, ByRef SLBASE As SlopeSearch)
            Dim l0 = GetObjectIndexFromStageNumber(L, MyN)
            ' Unlike AddAdjustForStage, an entry that already exists keeps its own settings.
            If l0 < 0 Then
                Dim MO As SlopeStabilityStageAssumptions = New SlopeStabilityStageAssumptions
                CopySlopeSearch(SLBASE, MO.SlopeSR, True)
                MO.StageNumber = MyN
                L.Add(MO)
            End If
        End Sub

        Function Clone(ByRef OptionCopySlopeCodeCase As Boolean) As SlopeStabilityStageAssumptions
            Dim NO As SlopeStabilityStageAssumptions = New SlopeStabilityStageAssumptions
            'note this will delete any slopecodecases which is not what we want when clicking the add which was there case
            NO.StageNumber = StageNumber
            ' Whether code cases come along depends entirely on the flag passed in.
            CopySlopeSearch(SlopeSR, NO.SlopeSR, OptionCopySlopeCodeCase)
            Return NO
        End Function
        Shared Function CloneList(ByRef L As List(Of SlopeStabilityStageAssumptions), ByRef OptionCopySlopeCodeCase As Boolean) As List(Of SlopeStabilityStageAssumptions)
            ' A Nothing list gives back Nothing rather than an empty list, so callers can still
            ' tell absent from empty.
            If L Is Nothing Then Return Nothing
            Dim LNEW As List(Of SlopeStabilityStageAssumptions) = New List(Of SlopeStabilityStageAssumptions)
            For Each M In L
                LNEW.Add(M.Clone(OptionCopySlopeCodeCase))
            Next
            Return LNEW
        End Function

        Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("SlopeStabilityStageAssumptions")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("StageNumber", StageNumber)
            WriteSlopeSearchToXML(w, SlopeSR, "SlopeSR", "Settings")
            w.WriteEndElement()
        End Sub

        Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)
            For Each xmlChild As System.Xml.XmlNode In wn
                Select Case xmlChild.LocalName
                    ' CInt throws on text that is not numeric, and child elements with other names
                    ' are ignored.
                    Case "StageNumber" : StageNumber = CInt(xmlChild.InnerText)
                    Case "SlopeSR"
                        Dim CH1 As System.Xml.XmlNodeList = xmlChild.ChildNodes
                        ReadSlopeSearchXML(CH1, SlopeSR)
                End Select
            Next
        End Sub

        Shared Sub WriteXMLlist(ByRef w As System.Xml.XmlWriter, ByRef L As List(Of SlopeStabilityStageAssumptions), ByRef GENNAME As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")
            If Not L Is Nothing Then
                ' Starting at -1 gives the first entry ID "0", so IDs are list positions; ReadXML
                ' does not read them back.
                Dim i As Integer = -1
                For Each M In L
                    i += 1
                    M.WriteToXML(w, i)
                Next
            End If
            w.WriteEndElement()
        End Sub

        Shared Sub ReadXMLlist(ByRef wn As System.Xml.XmlNodeList, ByRef L As List(Of SlopeStabilityStageAssumptions))
            ' The caller's list is always replaced, so its earlier contents are dropped even when
            ' no matching elements are present.
            L = New List(Of SlopeStabilityStageAssumptions)
            For Each xmlChild As System.Xml.XmlNode In wn
                Select Case xmlChild.LocalName
                    Case "SlopeStabilityStageAssumptions"
                        Dim M As New SlopeStabilityStageAssumptions
                        M.ReadXML(xmlChild.ChildNodes)
                        L.Add(M)
                End Select
            Next
        End Sub

        'list edits to stages
        Shared Sub DeleteStage(ByRef MyN As Integer, ByRef L As List(Of SlopeStabilityStageAssumptions))
            If L Is Nothing Then Exit Sub
            ' Removal runs backwards so RemoveAt does not shift entries that are still to be
            ' checked; deleting stage 2 from stages {1,2,3,4} leaves {1,2,3}, where the old 3 and
            ' 4 have become 2 and 3.
            For i = (L.Count - 1) To 0 Step -1 'remove all settings at the deleted stage
                If L(i).StageNumber = MyN Then L.RemoveAt(i)
            Next
            For Each M As SlopeStabilityStageAssumptions In L
                If M.StageNumber > MyN Then
                    M.StageNumber = M.StageNumber - 1
                End If
            Next 'subtract 1 from everything above the deleted stage
        End Sub
        Shared Sub InsertStage(ByRef MyN As Integer, ByRef L As List(Of SlopeStabilityStageAssumptions))
            If L Is Nothing Then Exit Sub
            For Each M In L
                ' Inserting at stage 2 turns {1,2,3} into {1,3,4}; no entry is created for the new
                ' stage 2.
                If M.StageNumber >= MyN Then
                    M.StageNumber += 1
                End If
            Next 'add 1 to everything at or above the inserted stage
        End Sub
        Shared Sub DeleteSettingsAtStage(ByRef MyN As Integer, ByRef L As List(Of SlopeStabilityStageAssumptions))
            If L Is Nothing Then Exit Sub
            ' Entries are removed without renumbering, unlike DeleteStage.
            For i = L.Count - 1 To 0 Step -1
                If L(i).StageNumber = MyN Then L.RemoveAt(i)
            Next
        End Sub


        Shared Function GetObjectIndexFromStageNumber(ByRef L As List(Of SlopeStabilityStageAssumptions), ByRef MyN As Integer) As Integer
            ' -1 means either no list or no match, and callers test for a negative result.
            If L Is Nothing Then Return -1
            For i = 0 To L.Count - 1
                If L(i).StageNumber = MyN Then Return i
            Next
            Return -1
        End Function

    End Class

End Module
End Namespace
