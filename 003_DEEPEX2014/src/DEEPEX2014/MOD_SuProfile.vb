' Keeps named profiles of points that pair an elevation EL with Su and OCR values, and supports
' cloning, XML round trips, sorting and lookup at an arbitrary elevation. Profiles are identified
' across lists by TAG strings built from the shared CounterNextTag, and the tag helpers map saved
' tags back to list positions. ReturnValueAtElevation depends on Sort having put PT in descending
' EL order, and hands the value between two points to SuProfilePoint.FindValBetween. Each list
' reader replaces the caller's list with a fresh one.
Namespace DEEPEX2014
Public Module MOD_SuProfile

    Public Class SuProfile
        Public SoilIndex As Integer = 0
        Public Name As String
        Public PT As New List(Of SuProfilePoint)
        Public TAG As String
        ''' <summary>
        ''' Shared by all profiles: each call to New(Boolean) advances it, and it is saved with
        ''' every profile and restored on read.
        ''' </summary>
        Public Shared CounterNextTag As Integer

        Sub New()

        End Sub
        ''' <summary>
        ''' Advances the counter even when SetTag is False. Example: with CounterNextTag at 4,
        ''' New(True) sets it to 5 and TAG to SUPROFILE_5.
        ''' </summary>
        Sub New(ByVal SetTag As Boolean)
            CounterNextTag += 1
            If SetTag Then
                TAG = "SUPROFILE_" & CounterNextTag
            End If
        End Sub

        Public Shared Function CloneList(ByRef L As List(Of SuProfile)) As List(Of SuProfile)
            If L Is Nothing Then Return Nothing
            Dim LL As New List(Of SuProfile)

            For Each s As SuProfile In L

                LL.Add(s.Clone)
            Next

            Return LL
        End Function

        ''' <summary>
        ''' Builds through the parameterless New, so the counter is unchanged and the clone carries
        ''' the same TAG as the original; points are deep-copied through CloneList.
        ''' </summary>
        Public Function Clone() As SuProfile
            Dim s As New SuProfile
            s.SoilIndex = Me.SoilIndex
            s.Name = Me.Name
            s.PT = SuProfilePoint.CloneList(Me.PT)
            s.TAG = Me.TAG
            Return s


        End Function

        ''' <summary>
        ''' Items are numbered from 1 in their ID attribute; a Nothing list still writes an empty
        ''' list element.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of SuProfile), Optional ByRef GENNAME As String = "SuProfileList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            Dim a As Integer
            If L IsNot Nothing Then
                For Each SuProf As SuProfile In L
                    a = a + 1
                    SuProf.WriteToXML(w, a)
                Next
            End If
            w.WriteEndElement()

        End Sub

        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("SuProfile")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("SoilIndex", SoilIndex)
            w.WriteElementString("TAG", TAG)
            ' Every profile in one write carries the same shared value, so after a read the
            ' counter holds it whichever profile comes last.
            w.WriteElementString("CounterNextTag", CounterNextTag)
            SuProfilePoint.WriteXMLlist(w, PT, "PT")
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Name, SoilIndex, TAG and PT are read. CounterNextTag is restored too, so profiles added
        ''' after loading do not reuse a loaded tag.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each x As Xml.XmlNode In wn
                Select Case x.LocalName
                    Case "Name"
                        Name = x.InnerText
                    Case "TAG"
                        TAG = x.InnerText
                    Case "CounterNextTag"
                        CounterNextTag = x.InnerText
                    Case "SoilIndex"
                        SoilIndex = x.InnerText
                    Case "PT"
                        SuProfilePoint.ReadXMLlist(x.ChildNodes, PT)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Assigns a new list to L, dropping the caller's old reference, and keeps only SuProfile
        ''' elements.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of SuProfile))
            L = New List(Of SuProfile)
            For Each x As Xml.XmlNode In wn
                Select Case x.LocalName
                    Case "SuProfile"
                        Dim t As New SuProfile
                        t.ReadXML(x.ChildNodes)
                        L.Add(t)
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Orders PT from highest to lowest EL by comparing each slot with every later one and
        ''' swapping when the later one is higher. Example: ELs 0, 5, -3 become 5, 0, -3. Swaps
        ''' store clones, so point objects held elsewhere are no longer the ones in PT.
        ''' </summary>
        Public Sub Sort()
            If Me.PT Is Nothing Then Exit Sub
            If Me.PT.Count < 2 Then Exit Sub

            For i = 0 To Me.PT.Count - 2
                For j = i + 1 To Me.PT.Count - 1
                    If Me.PT(j).EL > Me.PT(i).EL Then
                        ' Switch them
                        Dim X As New SuProfilePoint
                        X = Me.PT(j).Clone
                        Me.PT(j) = Me.PT(i).Clone
                        Me.PT(i) = X.Clone
                    End If
                Next
            Next

        End Sub

        ''' <summary>
        ''' Requires PT in descending EL order with at least two points; an EL above the first point
        ''' or below the last gives Nothing. The first bracketing pair wins, so with ELs 10, 0, -5 a
        ''' request at 0 uses the 10 to 0 pair. The result is a new point, not one from PT.
        ''' </summary>
        Public Function ReturnValueAtElevation(ByRef EL As Double) As SuProfilePoint
            If Me.PT Is Nothing Then Return Nothing
            If Not Me.PT.Count > 1 Then Return Nothing
            If EL > Me.PT(0).EL Then Return Nothing
            If EL < Me.PT(Me.PT.Count - 1).EL Then Return Nothing

            For i = 0 To Me.PT.Count - 2
                If EL <= Me.PT(i).EL And EL >= Me.PT(i + 1).EL Then
                    Return SuProfilePoint.FindValBetween(Me.PT(i), Me.PT(i + 1), EL)
                End If
            Next

            Return Nothing

        End Function

        ''' <summary>
        ''' Returns the first profile whose TAG matches; a clone shares its source's tag, so with
        ''' both in L the earlier one is found.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef MyTag As String, ByRef L As List(Of SuProfile)) As SuProfile
            If L Is Nothing Then Return Nothing

            For Each G As SuProfile In L
                If G.TAG = MyTag Then Return G
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Zero-based position of the first matching TAG, or -1 when the list is Nothing or no tag
        ''' matches.
        ''' </summary>
        Public Shared Function ReturnIndexFromTag(ByRef MyTag As String, ByRef L As List(Of SuProfile)) As Integer

            If L Is Nothing Then Return -1

            Dim x As Integer = -1
            For Each G As SuProfile In L
                x = x + 1
                If G.TAG = MyTag Then Return x
            Next
            Return -1

        End Function

        ''' <summary>
        ''' Walks LTAGS backwards so RemoveAt does not shift entries still to be visited. It deletes
        ''' tags with no profile in L and collects the other indexes in that reversed order.
        ''' Example: LTAGS A, B, C against L tagged C, A gives indexes 0, 1 and leaves LTAGS as A,
        ''' C. LTAGS must not be Nothing, and a Nothing L removes every tag.
        ''' </summary>
        Public Shared Function ReturnIndexListAndClear(ByRef LTAGS As List(Of String), ByRef L As List(Of SuProfile)) As List(Of Integer)

            Dim t As New List(Of Integer)

            If LTAGS.Count > 0 Then


                Dim x As Integer
                For i = LTAGS.Count - 1 To 0 Step -1
                    x = ReturnIndexFromTag(LTAGS(i), L)
                    If x < 0 Then
                        LTAGS.RemoveAt(i)
                    Else
                        t.Add(x)
                    End If
                Next
            End If

            Return t

        End Function

        ''' <summary>
        ''' Scales Su and EL of every point by factors taken from u and leaves OCR unchanged. Only
        ''' after all scaling, and only when DoRound is set, each value is rounded to the decimal
        ''' counts in u.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As UnitConversion, ByRef DoRound As Boolean)
            For Each P As SuProfilePoint In Me.PT
                P.Su *= u.c
                P.EL *= u.L
            Next
            If DoRound Then
                For Each P As SuProfilePoint In Me.PT
                    P.Su = Math.Round(P.Su, u.rc)
                    P.EL = Math.Round(P.EL, u.rL)
                Next
            End If
        End Sub

        Public Function ReturnMaxSu() As Double

            ' X starts at 0, so an empty profile or one with only negative Su returns 0.
            Dim X As Double

            For Each P In Me.PT
                X = Math.Max(P.Su, X)
            Next

            Return X

        End Function
    End Class

    Class SuProfilePoint
        Public EL As Double
        Public Su As Double
        Public OCR As Double = 1

        ''' <summary>
        ''' Passes p2's values before p1's to Find_VALinBetweenX for both Su and OCR, then raises
        ''' any OCR below 1 to 1; for example a computed 0.8 becomes 1.0. EL is set to the requested
        ''' elevation.
        ''' </summary>
        Public Shared Function FindValBetween(ByRef p1 As SuProfilePoint, ByRef p2 As SuProfilePoint, ByRef EL As Double) As SuProfilePoint
            Dim DED As New DEEPEX2014.SuProfilePoint
            DED.Su = Find_VALinBetweenX(EL, p2.EL, p2.Su, p1.EL, p1.Su)
            DED.OCR = Find_VALinBetweenX(EL, p2.EL, p2.OCR, p1.EL, p1.OCR)
            DED.OCR = Math.Max(1.0, DED.OCR)
            DED.EL = EL
            Return DED
        End Function
        Public Function Clone() As SuProfilePoint
            Dim s As New SuProfilePoint

            s.Su = Me.Su
            s.EL = Me.EL
            s.OCR = Me.OCR
            Return s

        End Function
        Public Shared Function CloneList(ByRef L As List(Of SuProfilePoint)) As List(Of SuProfilePoint)
            If L Is Nothing Then Return Nothing
            Dim LL As New List(Of SuProfilePoint)

            For Each s As SuProfilePoint In L

                LL.Add(s.Clone)
            Next

            Return LL
        End Function
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of SuProfilePoint), Optional ByRef GENNAME As String = "SuProfilePointList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            Dim a As Integer
            If L IsNot Nothing Then
                For Each SuProfPoint As SuProfilePoint In L
                    a = a + 1
                    SuProfPoint.WriteToXML(w, a)
                Next
            End If
            w.WriteEndElement()

        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of SuProfilePoint))
            L = New List(Of SuProfilePoint)
            For Each x As Xml.XmlNode In wn
                Select Case x.LocalName
                    Case "SuProfilePoint"
                        Dim t As New SuProfilePoint
                        t.ReadXML(x.ChildNodes)
                        L.Add(t)
                End Select
            Next

        End Sub
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("SuProfilePoint")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Su", Me.Su)
            w.WriteElementString("EL", Me.EL)
            w.WriteElementString("OCR", Me.OCR)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' CDbl parses with the current culture, so a file must be read under the same number
        ''' format it was written with.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each x As Xml.XmlNode In wn
                Select Case x.LocalName
                    Case "Su"
                        Su = CDbl(x.InnerText)
                    Case "EL"
                        EL = CDbl(x.InnerText)
                    Case "OCR"
                        OCR = CDbl(x.InnerText)
                End Select
            Next
        End Sub
    End Class

End Module
End Namespace
