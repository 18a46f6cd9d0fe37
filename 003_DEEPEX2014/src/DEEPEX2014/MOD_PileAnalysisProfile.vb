' Holds named pile analysis profiles. Each profile pairs integer pile install codes with helical
' analysis settings. SetDefaultProfiles fills a list with six built-in profiles.
' ReturnApplicableAnalysisProfile returns a copy of the first profile that matches an install
' code. The XML routines save a list and load it back. Every profile needs the project information
' object, because the constructor, Copy and ReadXML all build settings from it.
Namespace DEEPEX2014
Module MOD_PIleAnalysisProfile
    ''' <summary>
    ''' Module-level list for the whole program; the routines below work on whatever list they are
    ''' handed, so this one changes only when it is passed to them or edited directly.
    ''' </summary>
    Public PileAnalysisProfiles As New List(Of PileAnalysisProfile)()

    Public Class PileAnalysisProfile
        Public Name As String
        ''' <summary>
        ''' ReturnApplicableAnalysisProfile searches this with Contains; each default profile holds
        ''' a single code from 1 to 6.
        ''' </summary>
        Public PileInstallMethods As New List(Of Integer)  'can be a few applicable pile install methods for this profile
        ''' <summary>
        ''' Built by the constructor, so a new profile starts with settings; ReadXML may replace
        ''' them.
        ''' </summary>
        Public H As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings

        Public Sub New(ByRef MyI As MODprojectInfo.ProjectInformation)

            H = New MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings(MyI)
        End Sub
        ''' <summary>
        ''' P is ByRef, so the caller's variable ends up pointing at a new profile. The install
        ''' codes are added to that profile's own list, so later edits to either list don't affect
        ''' the other. CopyTo fills the new settings object.
        ''' </summary>
        Public Sub Copy(ByRef P As PileAnalysisProfile, ByRef MyI As MODprojectInfo.ProjectInformation)
            P = New PileAnalysisProfile(MyI)
            P.Name = Name
            P.PileInstallMethods.AddRange(PileInstallMethods)
            H.CopyTo(P.H, MyI)
        End Sub
        ''' <summary>
        ''' Clears P first, so any existing entries, custom ones included, are lost. The order sets
        ''' lookup priority: codes 1, 3, 5, 6, 2, 4. Uses no field of the instance it is called on.
        ''' </summary>
        Public Sub SetDefaultProfiles(ByRef P As List(Of PileAnalysisProfile), ByRef MyI As MODprojectInfo.ProjectInformation)
            P.Clear()
            P.Add(AddDrilledMethod(MyI))
            P.Add(AddCaissonMethod(MyI))
            P.Add(AddCFAMethod(MyI))
            P.Add(AddDrilledInDispMethod(MyI))
            P.Add(AddDrivenMethod(MyI))
            P.Add(AddDrilledMicropileMethod(MyI))

        End Sub

        Public Function AddDrilledMethod(ByRef MyI As MODprojectInfo.ProjectInformation) As PileAnalysisProfile
            Dim P As New PileAnalysisProfile(MyI)
            ' Recommended methods for install code 1 are applied first. The safety factors and
            ' flags set afterwards override anything that call put in the same fields. Each
            ' builder below follows this pattern with its own code.
            P.H.ApplyRecommendedNHmethods(P.H, False, 1)
            P.Name = "Drilled pile methods"
            P.H.FS_HelicalBearing = 3
            P.H.FS_HelicalShaft = 3
            P.PileInstallMethods.Add(1)
            P.H.IncludeTipResistance = True
            P.H.PerformSettlementAnalysis = True
            Return P
        End Function
        Public Function AddCaissonMethod(ByRef MyI As MODprojectInfo.ProjectInformation) As PileAnalysisProfile
            Dim P As New PileAnalysisProfile(MyI)
            P.H.ApplyRecommendedNHmethods(P.H, False, 3)
            P.Name = "Caisson pile methods"
            P.H.FS_HelicalBearing = 3
            P.H.FS_HelicalShaft = 3
            P.PileInstallMethods.Add(3)
            P.H.IncludeTipResistance = True
            P.H.PerformSettlementAnalysis = True
            Return P
        End Function
        Public Function AddCFAMethod(ByRef MyI As MODprojectInfo.ProjectInformation) As PileAnalysisProfile
            Dim P As New PileAnalysisProfile(MyI)
            P.H.ApplyRecommendedNHmethods(P.H, False, 5)
            P.Name = "CFA pile methods"
            P.H.FS_HelicalBearing = 3
            P.H.FS_HelicalShaft = 3
            P.PileInstallMethods.Add(5)
            P.H.IncludeTipResistance = True
            P.H.PerformSettlementAnalysis = True
            Return P
        End Function

        Public Function AddDrivenMethod(ByRef MyI As MODprojectInfo.ProjectInformation) As PileAnalysisProfile
            Dim P As New PileAnalysisProfile(MyI)
            P.H.ApplyRecommendedNHmethods(P.H, False, 2)
            P.Name = "Driven pile methods"
            P.H.FS_HelicalBearing = 3
            P.H.FS_HelicalShaft = 3
            P.PileInstallMethods.Add(2)
            P.H.IncludeTipResistance = True
            P.H.PerformSettlementAnalysis = True
            Return P
        End Function
        Public Function AddDrilledInDispMethod(ByRef MyI As MODprojectInfo.ProjectInformation) As PileAnalysisProfile
            Dim P As New PileAnalysisProfile(MyI)
            P.H.ApplyRecommendedNHmethods(P.H, False, 6)
            P.Name = "Drilled-in-displacement pile methods"
            P.H.FS_HelicalBearing = 3
            P.H.FS_HelicalShaft = 3
            P.PileInstallMethods.Add(6)
            P.H.IncludeTipResistance = True
            P.H.PerformSettlementAnalysis = True
            Return P
        End Function
        Public Function AddDrilledMicropileMethod(ByRef MyI As MODprojectInfo.ProjectInformation) As PileAnalysisProfile
            Dim P As New PileAnalysisProfile(MyI)
            P.H.ApplyRecommendedNHmethods(P.H, False, 4)
            P.Name = "Drilled Micropile methods"
            P.H.FS_HelicalBearing = 3
            P.H.FS_HelicalShaft = 3
            P.PileInstallMethods.Add(4)
            P.H.IncludeTipResistance = True
            P.H.PerformSettlementAnalysis = True
            Return P
        End Function


        ''' <summary>
        ''' Walks the list in order and returns a copy of the first profile whose codes include the
        ''' given one, so edits to the result leave the list unchanged. With the defaults, code 5
        ''' skips entries 0 and 1 and returns the CFA profile. An unmatched code or an empty list
        ''' gives Nothing.
        ''' </summary>
        Public Shared Function ReturnApplicableAnalysisProfile(ByRef MyInstallPileType As Integer, ByRef P As List(Of PileAnalysisProfile), ByRef MyI As MODprojectInfo.ProjectInformation) As PileAnalysisProfile
            Dim P1 As New PileAnalysisProfile(MyI)

            For i As Integer = 0 To P.Count - 1
                If P(i).PileInstallMethods.Contains(MyInstallPileType) Then
                    ' Copy replaces P1 with a new instance, so the profile built above is not the
                    ' one returned.
                    P(i).Copy(P1, MyI)
                    Return P1
                End If
            Next
            Return Nothing
        End Function

        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef L As List(Of PileAnalysisProfile))
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            ' Starts at -1 and is raised before each write, so IDs run 0, 1, 2 and on; each value
            ' is converted to the String the ID parameter takes.
            Dim cnt As Integer = -1
            ' A Nothing list still writes the wrapper element and its ID attribute, with no
            ' children.
            If Not IsNothing(L) Then
                For Each P As PileAnalysisProfile In L
                    cnt += 1
                    P.WriteToXML(w, cnt)
                Next
            End If

            w.WriteEndElement()
        End Sub

        Public Shared Sub ReadXMLList(ByRef xl As Xml.XmlNodeList, ByRef L As List(Of PileAnalysisProfile), ByRef MyI As MODprojectInfo.ProjectInformation)
            ' Clears the list first so it mirrors the XML; nodes with any other name are skipped.
            L.Clear()
            For Each xn As Xml.XmlNode In xl
                Select Case xn.LocalName
                    Case "PileAnalysisProfile"
                        Dim ts As New PileAnalysisProfile(MyI)
                        ts.ReadXML(xn.ChildNodes, MyI)
                        L.Add(ts)
                End Select

            Next
        End Sub
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("PileAnalysisProfile")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)

            Call MOD_XML.WriteIntegerListToXML(w, "PileInstallMethods", PileInstallMethods, "LIST")

            ' Settings are written only when present; without them, reading leaves the
            ' constructor's settings in place.
            If Not H Is Nothing Then
                H.WriteToXML(w, "OPTS")
            End If
            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef xl As Xml.XmlNodeList, ByRef MyI As MODprojectInfo.ProjectInformation)
            For Each xn As Xml.XmlNode In xl
                Select Case xn.LocalName
                    Case "Name"
                        Name = xn.InnerText
                    Case "PileInstallMethods"
                        MOD_XML.ReadIntegerListFromXML(xn, PileInstallMethods)
                    ' Replaces the settings built by the constructor; if this node is absent,
                    ' those settings stay.
                    Case "HelicalAnalysisSettings"
                        H = New MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings(MyI)
                        H.ReadFromXML(xn, MyI)
                End Select
            Next
        End Sub

    End Class
End Module
End Namespace
