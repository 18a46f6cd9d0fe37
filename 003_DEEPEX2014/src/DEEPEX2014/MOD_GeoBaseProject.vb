' Keeps a summary record of a geotechnical project: its identity, dates, address, reference
' coordinates, companies, contacts, areas and counts of borings, SPT and CPT records and other
' tests. GeoBaseProjectInfo is filled either from a loaded test project through
' GenerateSummarysFromGeoTest or from XML through ReadFromXML, and is saved with WriteToXML.
' TestSummaryInfo holds one entry per kind of test found. TemplateNumber is one counter shared by
' every instance, so constructing an instance or reading XML resets the tag sequence that
' GetNextTemplateTag hands out.
Imports DEEPEX2014.MODprojectInfo
Imports System.Xml

Namespace DEEPEX2014
Module MOD_GeoBaseProject


    Public Class GeoBaseProjectInfo

        Public Name, ProjectID As String
        Public DatabaseProjectID As Integer = -1
        Public LocalFileName As String
        Public IsActive As Boolean
        ''' <summary>
        ''' Untyped (Object) so that Nothing can mean "no date": ReadFromXML clears it, and
        ''' WriteToXML then leaves the element out.
        ''' </summary>
        Public DateStarted
        Public DateCompleted
        Public Address As New MapAddress
        Public RefLatitude, RefLongitude, RefAxisTheta As Double
        Public UnitSystem As Integer
        Public Companies As New List(Of CompanyInfo)
        Public Contacts As New List(Of PersonalContactInfo)
        Public TestSummary As New List(Of TestSummaryInfo)
        Public NumberBoringLogs As Integer
        Public NumberSPT As Integer
        Public NumberCPT As Integer
        ''' <summary>
        ''' Shared, so every instance reads and changes the same value; starting at -1 makes the
        ''' first tag end in 0.
        ''' </summary>
        Public Shared TemplateNumber As Integer
        Public Areas As New List(Of ProjectArea)
        Sub New()
            DateStarted = Date.Today
            DateCompleted = Date.Today
            TemplateNumber = -1
        End Sub

        ''' <summary>
        ''' Overwrites name and unit system from MyI and recounts the records; ProjectID is replaced
        ''' by MyI.FileNumber only when OptResetID is True.
        ''' </summary>
        Public Sub GenerateSummarysFromGeoTest(ByRef g As MOD_GeoTestProject.GeoBaseProject, ByRef B As List(Of Boring), ByRef SPT As List(Of SPT_Record), ByRef CPT As List(Of CPTlog), ByRef MyI As ProjectInformation, ByVal OptResetID As Boolean)
            Name = MyI.Name
            UnitSystem = MyI.UnitSystem
            If OptResetID Then ProjectID = MyI.FileNumber
            ' Stores one less than the boring list count, while the SPT and CPT counts are the
            ' full list sizes.
            NumberBoringLogs = B.Count - 1
            NumberSPT = SPT.Count
            NumberCPT = CPT.Count
            ' Cleared first so that repeated calls rebuild the summary rather than append
            ' duplicates.
            TestSummary.Clear()
            Dim typ As Integer
            ' Each non-empty test list adds one summary entry with its own fixed type code, in
            ' this order: Atterberg limits, field vane, OCR profiles, pocket penetrometer. Empty
            ' lists add nothing.
            If g.AtterbergLimits.Count > 0 Then
                typ = 6
                TestSummary.Add(New TestSummaryInfo(typ, g.AtterbergLimits))
            End If

            If g.FieldVaneTests.Count > 0 Then
                typ = 3
                TestSummary.Add(New TestSummaryInfo(typ, g.FieldVaneTests))
            End If

            If g.OCRprofiles.Count > 0 Then
                typ = 7
                TestSummary.Add(New TestSummaryInfo(typ, g.OCRprofiles))
            End If

            If g.PocketPenetrometer.Count > 0 Then
                typ = 4
                TestSummary.Add(New TestSummaryInfo(typ, g.PocketPenetrometer))
            End If
        End Sub

        ''' <summary>
        ''' Writes one GeoBaseProjectInfo element with an ID attribute, scalar children, the address
        ''' and the nested lists, then the reference coordinates. Numbers and booleans are converted
        ''' to text implicitly.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As XmlWriter, ByRef ID As String)
            x.WriteStartElement("GeoBaseProjectInfo")
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("Name", Name)
            x.WriteElementString("ProjectID", ProjectID)
            x.WriteElementString("DatabaseProjectID", DatabaseProjectID)
            x.WriteElementString("LocalFileName", LocalFileName)
            x.WriteElementString("IsActive", IsActive)
            ' Dates are stored as OLE Automation doubles, which ReadFromXML turns back with
            ' Date.FromOADate.
            If DateStarted IsNot Nothing Then x.WriteElementString("DateStarted", DateStarted.ToOADate)
            If DateCompleted IsNot Nothing Then x.WriteElementString("DateCompleted", DateCompleted.ToOADate)
            x.WriteElementString("UnitSystem", UnitSystem)
            x.WriteElementString("NumberBoringLogs", NumberBoringLogs)
            x.WriteElementString("NumberSPT", NumberSPT)
            x.WriteElementString("NumberCPT", NumberCPT)
            x.WriteElementString("TemplateNumber", TemplateNumber)
            Address.WriteToXML(x, "Address")
            Dim i As Integer
            ' Company entries get IDs counting from 1, for example 1, 2, 3 for three companies;
            ' the counter is reset before the contacts.
            For Each c In Companies
                i = i + 1
                c.WriteToXML(x, i)
            Next
            i = 0
            For Each c In Contacts
                i = i + 1
                c.WriteToXML(x, i)
            Next
            i = 0
            For Each t In TestSummary
                t.WriteToXML(x, i)
            Next
            i = 0
            For Each a In Areas
                a.WriteToXML(x, i, "ProjectArea")
            Next

            x.WriteElementString("RefLatitude", RefLatitude)
            x.WriteElementString("RefLongitude", RefLongitude)
            x.WriteElementString("RefAxisTheta", RefAxisTheta)
            x.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Resets the lists, dates and the shared template counter, then fills fields from the
        ''' child elements whose names match; unknown names are ignored and missing ones keep their
        ''' earlier values.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xL As XmlNodeList)
            Companies.Clear()
            TestSummary.Clear()
            Contacts.Clear()
            Areas.Clear()
            DateCompleted = Nothing
            DateStarted = Nothing
            TemplateNumber = -1
            For Each x As XmlNode In xL
                Select Case x.LocalName
                    Case "Name"
                        Name = x.InnerText
                    Case "ProjectID"
                        ProjectID = x.InnerText
                    Case "DatabaseProjectID"
                        ' Text converts implicitly to the field type, so non-numeric text throws
                        ' here and stops the read; only the two date cases catch errors.
                        DatabaseProjectID = x.InnerText
                    Case "LocalFileName"
                        LocalFileName = x.InnerText
                    Case "IsActive"
                        IsActive = x.InnerText
                    Case "DateStarted"
                        Try
                            ' A bad or empty date value is swallowed, which leaves the date as
                            ' Nothing.
                            Dim dbl As Double = x.InnerText
                            DateStarted = Date.FromOADate(dbl)
                        Catch ex As Exception
                        End Try
                    Case "DateCompleted"
                        Try
                            Dim dbl As Double = x.InnerText
                            DateCompleted = Date.FromOADate(dbl)
                        Catch ex As Exception
                        End Try
                    Case "UnitSystem"
                        UnitSystem = x.InnerText
                    Case "MapAddress"
                        Address = New MapAddress
                        Address.ReadXML(x)
                    Case "NumberBoringLogs"
                        NumberBoringLogs = x.InnerText
                    Case "NumberSPT"
                        NumberSPT = x.InnerText
                    Case "NumberCPT"
                        NumberCPT = x.InnerText
                    Case "CompanyInfo"
                        Dim c As New CompanyInfo
                        c.ReadXML(x.ChildNodes)
                        Companies.Add(c)
                    Case "PersonalContactInfo"
                        Dim c As New PersonalContactInfo
                        c.ReadXML(x.ChildNodes)
                        Contacts.Add(c)
                    Case "TestSummaryInfo"
                        Dim t As New TestSummaryInfo
                        t.ReadFromXML(x.ChildNodes)
                        TestSummary.Add(t)
                    Case "ProjectArea"
                        Dim a As New ProjectArea
                        a.ReadXML(x.ChildNodes)
                        Areas.Add(a)
                    Case "TemplateNumber"
                        TemplateNumber = x.InnerText
                    Case "RefLatitude"
                        RefLatitude = x.InnerText
                    Case "RefLongitude"
                        RefLongitude = x.InnerText
                    Case "RefAxisTheta"
                        RefAxisTheta = x.InnerText
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Builds a multi-line label: the name, then a line for borings and a line for CPT only
        ''' when each count is positive. For example, Name "Site A" with 3 borings and 0 CPT gives
        ''' "Site A", a line break, "3 borings".
        ''' </summary>
        Public Function GetMapPinDescription() As String
            GetMapPinDescription = Name
            If NumberBoringLogs > 0 Then GetMapPinDescription &= vbCrLf & NumberBoringLogs & " borings"
            If NumberCPT > 0 Then GetMapPinDescription &= vbCrLf & NumberCPT & " CPT"
        End Function

        ''' <summary>
        ''' Increments the shared counter before use, so right after construction the calls return
        ''' "LOG_TEMPL_0", then "LOG_TEMPL_1", and so on.
        ''' </summary>
        Public Shared Function GetNextTemplateTag() As String
            TemplateNumber += 1
            GetNextTemplateTag = "LOG_TEMPL_" & TemplateNumber
        End Function

    End Class

    Public Class TestSummaryInfo
        Public TEST_TYPE As Integer
        Public NumberOfTests As Integer
        Sub New()
        End Sub

        ''' <summary>
        ''' NumberOfTests is the list count minus one; a list of 5 tests gives 4.
        ''' </summary>
        Sub New(ByRef typ As Integer, ByRef l As List(Of GeotechTest))
            TEST_TYPE = typ
            NumberOfTests = l.Count - 1
        End Sub

        ''' <summary>
        ''' Only TEST_TYPE is written, so after ReadFromXML NumberOfTests keeps its default of 0.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As XmlWriter, ByRef ID As String)
            x.WriteStartElement("TestSummaryInfo")
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("TEST_TYPE", TEST_TYPE)
            x.WriteEndElement()
        End Sub

        Public Sub ReadFromXML(ByRef xL As XmlNodeList)
            For Each x As XmlNode In xL
                Select Case x.LocalName
                    Case "TEST_TYPE"
                        TEST_TYPE = x.InnerText
                End Select
            Next
        End Sub
    End Class

End Module
End Namespace
