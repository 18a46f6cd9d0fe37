' Hands out numbered text tags for the supports, support elements and heel blocks of a
' DesignSection, and finds items in a section by their tag. Each kind has its own counter. Callers
' advance a counter first and then read the current tag, so a new tag is never built from a
' counter that hasn't been advanced. The support counter is also moved forward when duplicate
' support tags are found. The counters are saved to XML and read back, either through a writer and
' node list or as a whole string.
Namespace DEEPEX2014
Public Module MOD_DesignSectionTagManager
    Public Class DesignSectionTagManager

        ''' <summary>
        ''' Each counter starts at -1, so the first increment makes it 0 and the first tag of each
        ''' kind is numbered 0, as in "SUP_0".
        ''' </summary>
        Public NextTagSupport As Integer = -1
        Public NextTagHeelBlock As Integer = -1
        Public NextTagSupportElement As Integer = -1

        ''' <summary>
        ''' Copies all three counters into a new manager, so it can be advanced without moving this
        ''' one's counters.
        ''' </summary>
        Public Function Clone() As DesignSectionTagManager
            Dim NEW_TagManeger As New DesignSectionTagManager

            NEW_TagManeger.NextTagHeelBlock = NextTagHeelBlock
            NEW_TagManeger.NextTagSupport = NextTagSupport
            NEW_TagManeger.NextTagSupportElement = NextTagSupportElement

            Return NEW_TagManeger

        End Function

        ''' <summary>
        ''' Only advances the counter. The tag string is read afterwards with
        ''' ReturnCurrentSupportTag.
        ''' </summary>
        Public Function SetNextTagSupport() As Integer
            NextTagSupport += 1
        End Function

        Public Function SetNextTagHeelBlock() As Integer
            NextTagHeelBlock += 1
        End Function
        Public Function SetNextTagSupportElement() As Integer
            NextTagSupportElement += 1
        End Function


        ''' <summary>
        ''' Formats the counter as it stands now. Called before SetNextTagSupport at the start, it
        ''' gives "SUP_-1".
        ''' </summary>
        Public Function ReturnCurrentSupportTag() As String
            Return "SUP_" & NextTagSupport
        End Function
        Public Function ReturnCurrentSupportElementTag() As String
            Return "SUPE_" & NextTagSupportElement
        End Function
        Public Function ReturnCurrentHeelBlockTag() As String
            Return "HEELB_" & NextTagHeelBlock
        End Function
        ''' <summary>
        ''' Tags the last support in the list, so the new support must already be added. With three
        ''' supports, N is 2, and a counter of 4 becomes 5, giving Supports(2) the tag "SUP_5".
        ''' </summary>
        Public Sub SetLastSupportTagAndIndex(ByRef DS As DesignSection)
            Dim N As Integer = DS.Supports.Count - 1
            SetNextTagSupport()
            DS.Supports(N).Tag = ReturnCurrentSupportTag()
        End Sub
        ''' <summary>
        ''' Advances the support element counter and formats it in one call, doing the same as
        ''' SetNextTagSupportElement followed by ReturnCurrentSupportElementTag.
        ''' </summary>
        Public Function ReturnSetNextSupportElementTag() As String
            NextTagSupportElement += 1
            Return "SUPE_" & NextTagSupportElement
        End Function
        ''' <summary>
        ''' Advances the heel block counter and returns the new tag. The caller must assign the tag
        ''' itself, because this method does not touch DS.
        ''' </summary>
        Public Function SetLastHeelBlockTagAndIndex(ByRef DS As DesignSection) As String
            SetNextTagHeelBlock()
            Return ReturnCurrentHeelBlockTag
        End Function

        ''' <summary>
        ''' Matches tags without regard to case, so "sup_3" finds "SUP_3". It returns the first
        ''' match, or Nothing when the list is empty or nothing matches.
        ''' </summary>
        Public Function ReturnSupportFromTag(ByRef DS As DesignSection, ByRef TAG As String)

            If DS.Supports.Count = 0 Then Return Nothing

            For Each S In DS.Supports
                If S.Tag.ToUpper = TAG.ToUpper Then
                    Return S
                End If
            Next

            Return Nothing

        End Function

        ''' <summary>
        ''' Runs the uniqueness check for every support tag, from the end of the list back to the
        ''' start. Lists with fewer than two supports are skipped, because one tag can't clash with
        ''' another.
        ''' </summary>
        Public Sub AdjustAllSupportTagAndCounterIfNotUnique(ByRef DS As DesignSection)
            If Not (DS.Supports.Count > 1) Then Exit Sub
            For index As Integer = DS.Supports.Count - 1 To 0 Step -1
                AdjustSupportTagAndCounterIfNotUnique(DS, DS.Supports(index).Tag)
            Next
        End Sub

        ''' <summary>
        ''' checks if tag is unique.. and if not, set a new tag and counter
        ''' </summary>
        ''' <param name="DS"></param>
        ''' <param name="TAG"></param>
        Public Sub AdjustSupportTagAndCounterIfNotUnique(ByRef DS As DesignSection, ByRef TAG As String)
            ' The tag list is a snapshot taken before any change, so a tag renamed by an earlier
            ' call shows up only when this method is called again.
            Dim TagList As New List(Of String)
            For Each S In DS.Supports
                TagList.Add(S.Tag)
            Next
            ' This uniqueness test matches tags exactly, case included, unlike the lookups, which
            ' ignore case.
            If TagList.Contains(TAG) Then
                'Find the nr of tags
                Dim i As Integer = 0
                For Each r As String In TagList
                    If r = TAG Then i += 1
                Next
                If i = 1 Then
                    'Tag is ok, its ucnique - lets move on boss
                    Exit Sub
                End If
                'if it's more than one, then we made an oopsi and need to find some other tag we can use
                Dim NewTag As String = TAG
                ' Advances the support counter until the generated tag is in no existing support.
                ' With the tags "SUP_2", "SUP_2" and "SUP_3" and a counter of 2, the loop tries
                ' "SUP_3", which is taken, then settles on "SUP_4".
                While (TagList.Contains(NewTag))
                    NextTagSupport += 1
                    NewTag = "SUP_" & NextTagSupport
                End While
                TAG = NewTag
            Else
                'Tag is ok, its ucnique - lets move on boss
                Exit Sub
            End If

        End Sub
        Public Function ReturnTunnelInstanceFromTag(ByRef DS As DesignSection, ByRef TAG As String)


            If DS.TunnelInstances.Count = 0 Then Return Nothing

            For Each S In DS.TunnelInstances
                If S.Tag.ToUpper = TAG.ToUpper Then
                    Return S
                End If
            Next

            Return Nothing
        End Function
        ''' <summary>
        ''' Checks if object tag belongs to a design section support element
        ''' </summary>
        ''' <param name="TAG"></param>
        ''' <returns>-1=none, 99=Support, 112=SupportElement, 110=HeelBlock, 113=Tunnel</returns>
        Public Shared Function ItemTypeFromTag(ByRef TAG As String) As Integer
            ' "SUPE_1" does not match "SUP_" because its fourth character is "E", so the order of
            ' these checks doesn't change the result. The match is case sensitive.
            If TAG.StartsWith("SUP_") Then Return 99

            If TAG.StartsWith("SUPE_") Then Return 112

            If TAG.StartsWith("HEELB_") Then Return 110

            If TAG.StartsWith("TUN_") Then Return 113

            Return -1
        End Function

        ''' <summary>
        ''' Same lookup rules as ReturnSupportFromTag, applied to the section's support elements.
        ''' </summary>
        Public Function ReturnSupportElementFromTag(ByRef DS As DesignSection, ByRef TAG As String)


            If DS.SupportElements.Count = 0 Then Return Nothing

            For Each S In DS.SupportElements
                If S.Tag.ToUpper = TAG.ToUpper Then
                    Return S
                End If
            Next

            Return Nothing
        End Function

        Sub WriteToXML(ByRef w As Xml.XmlWriter)
            w.WriteStartElement("TagManager")

            w.WriteAttributeString("ID", "DS")

            ' The integer counters are written as element text. ReadFromXML reads these same three
            ' element names back.
            w.WriteElementString("NextTagSupport", NextTagSupport)
            w.WriteElementString("NextTagSupportElement", NextTagSupportElement)
            w.WriteElementString("NextTagHeelBlock", NextTagHeelBlock)

            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Takes the child nodes of a TagManager element and ignores unknown names. A counter whose
        ''' element is missing keeps its current value. A value that is not numeric fails the
        ''' conversion to Integer and throws.
        ''' </summary>
        Sub ReadFromXML(ByRef x1 As Xml.XmlNodeList)
            For Each N As Xml.XmlNode In x1
                Select Case N.LocalName

                    Case "NextTagSupport"
                        NextTagSupport = N.InnerText

                    Case "NextTagSupportElement"
                        NextTagSupportElement = N.InnerText

                    Case "NextTagHeelBlock"
                        NextTagHeelBlock = N.InnerText


                End Select
            Next
        End Sub

        '#####################################################################################
        Public Shared Function writeToXMLString(ByRef T As DesignSectionTagManager) As String
            ' Wraps the manager's element in a TagManagerData root element, which readXMLString
            ' expects. Any exception gives an empty string.
            Dim sb As New System.Text.StringBuilder()
            Try
                Dim xmlWriterSettings = New Xml.XmlWriterSettings()
                xmlWriterSettings.Indent = True
                xmlWriterSettings.IndentChars = vbTab
                xmlWriterSettings.Encoding = New System.Text.UTF8Encoding
                Dim writer As Xml.XmlWriter = Xml.XmlWriter.Create(sb, xmlWriterSettings)

                writer.WriteStartElement("TagManagerData")
                writer.WriteAttributeString("ID", "ITEMS")
                T.WriteToXML(writer)
                writer.WriteEndElement()
                writer.Flush()
                writer.Close()

            Catch ex As Exception
                Return ""
            End Try

            Return sb.ToString()
        End Function

        Public Shared Function readXMLString(ByRef xml As String,
                             ByRef P As DesignSectionTagManager
                             ) As Boolean
            ' P is replaced before parsing. If parsing fails partway, P is left with whatever
            ' counters were read so far, and the rest stay at -1.
            P = New DesignSectionTagManager
            Try
                Dim reader1 As Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(xml))
                Dim x As Xml.XmlNodeList
                Dim doc As New Xml.XmlDocument()
                doc.Load(reader1)
                ' Selects the root element only if it is named TagManagerData. Any other root
                ' yields no nodes, so the method returns True with a fresh manager.
                x = doc.SelectNodes("/TagManagerData")

                For Each N As Xml.XmlNode In x
                    Select Case N.LocalName

                        Case "TagManagerData"
                            For Each n2 As Xml.XmlNode In N.ChildNodes
                                Select Case n2.LocalName
                                    Case "TagManager"
                                        P.ReadFromXML(n2.ChildNodes)
                                End Select

                            Next

                    End Select
                Next
                reader1.Close()

            Catch ex As Exception
                ' Covers both malformed XML and counter text that can't be converted to Integer.
                Return False
            End Try

            Return True
        End Function

    End Class

End Module
End Namespace
