' Holds geotechnical test records in memory, locates them in space and stores them as XML. GeoRef
' carries a position whose Depth is the key for sorting and depth lookups. GeotechTest carries a
' test type code, boring and soil indices, a list of typed input values and a list of raw-data
' objects of four kinds. ResetSetBasedOnType seeds the input-value slots for a test type, and
' GetValByType and SetValByType read and write them by type code. The shared helpers filter, sort
' and deduplicate test lists, and turn them into depth/value arrays or a value at a given depth.
' WriteXML and ReadFromXML mirror each other element by element, with GeoRef and the raw-data
' objects writing and reading their own child elements.
Namespace DEEPEX2014
Module MOD_GeotechTest


    ''' <summary>
    ''' Position of a test: plan coordinates x and y, elevation EL, Depth, longitude and latitude,
    ''' and the flag HasGeoRef. Depth is the value that the depth sorting and lookup helpers in
    ''' GeotechTest compare.
    ''' </summary>
    Public Class GeoRef

        Public x As Double
        Public y As Double
        Public EL As Double
        Public Depth As Double
        Public HasGeoRef As Boolean

        Public Longidute As Double
        Public Latitude As Double

        Public Sub New()



        End Sub

        ''' <summary>
        ''' Builds a new GeoRef and copies every field one by one, so later changes to the clone do
        ''' not touch this position; GeotechTest.Clone relies on this for Position.
        ''' </summary>
        Public Function Clone() As GeoRef

            Dim X1 As New GeoRef

            X1.x = x
            X1.y = y
            X1.EL = EL
            X1.Depth = Depth
            X1.HasGeoRef = HasGeoRef

            X1.Longidute = Longidute
            X1.Latitude = Latitude

            Return X1

        End Function


        ''' <summary>
        ''' Writes one GeoRef element with the given ID as its attribute and each field as a child
        ''' element. Numbers and the Boolean become text through Visual Basic's implicit conversion,
        ''' so ReadFromXML must parse them back under the same culture settings. The field Longidute
        ''' is written under the element name Longitude, which is the name ReadFromXML looks for.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As System.Xml.XmlWriter, ByRef ID As String)


            x.WriteStartElement("GeoRef")
            x.WriteAttributeString("ID", ID)

            x.WriteElementString("x", Me.x)
            x.WriteElementString("y", y)
            x.WriteElementString("EL", EL)
            x.WriteElementString("Depth", Depth)
            x.WriteElementString("HasGeoRef", HasGeoRef)
            x.WriteElementString("Longitude", Longidute)
            x.WriteElementString("Latitude", Latitude)


            x.WriteEndElement()


        End Sub



        ''' <summary>
        ''' Takes the child nodes of a GeoRef element and assigns each known element by its local
        ''' name. Unknown names are ignored, and fields whose element is missing keep their current
        ''' values. Text is converted to Double or Boolean implicitly, so a value that does not
        ''' parse throws InvalidCastException.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xl As Xml.XmlNodeList)


            For Each xNodeL As Xml.XmlNode In xl


                Select Case xNodeL.LocalName

                    Case "x"
                        x = (xNodeL.InnerText)
                    Case "y"
                        y = (xNodeL.InnerText)
                    Case "EL"
                        EL = (xNodeL.InnerText)
                    Case "Depth"
                        Depth = (xNodeL.InnerText)
                    Case "HasGeoRef"
                        HasGeoRef = (xNodeL.InnerText)
                    Case "Longitude"
                        Longidute = (xNodeL.InnerText)
                    Case "Latitude"
                        Latitude = (xNodeL.InnerText)


                End Select
            Next


        End Sub

    End Class

    ''' <summary>
    ''' One test record: identification, boring and soil placement, a position, a list of input
    ''' values keyed by type code, and raw test data objects.
    ''' </summary>
    Public Class GeotechTest

        Public name As String
        ''' <summary>
        ''' DatabaseID and ProjectID start at -1 and are carried into clones only when Clone is
        ''' asked to copy them, so a plain clone comes back with -1 in both.
        ''' </summary>
        Public DatabaseID As Integer = -1
        Public ProjectID As Integer = -1
        Public Tag As String
        Public TestType As Integer
        Public DateStarted As Date
        Public DateCompleted As Date
        Public ConductedBy As String

        Public BoringTag As String
        Public SoilTag As String

        ''' <summary>
        ''' BoringIndex and SoilIndex are the keys ReturnListBasedOnCriteria filters on, next to
        ''' TestType.
        ''' </summary>
        Public BoringIndex As Integer
        Public SoilIndex As Integer


        Public Position As New GeoRef


        ''' <summary>
        ''' Input values of the test, each with a Type code and a val. Lookups by type use the first
        ''' entry whose Type matches, and ResetSetBasedOnType fills new entries with val -1.
        ''' </summary>
        Public InputVal As New List(Of MOD_SoilStatPoint.SoilInputVal)

        ''' <summary>
        ''' Raw test data objects. The methods below handle sieve, consolidation, triaxial and
        ''' direct shear records and pick them out with typed loops, so the list is expected to hold
        ''' one kind at a time.
        ''' </summary>
        Public RawData As New List(Of Object)

        ''' <summary>
        ''' Test type codes are stored in TestType and written to XML as numbers; changing a value
        ''' changes the meaning of files already saved.
        ''' </summary>
        Public Const Type_LiquidLimit As Integer = 0
        Public Const Type_PlasticLimit As Integer = 1
        Public Const Type_SieveAnalysis As Integer = 2
        Public Const Type_FieldVane As Integer = 3
        Public Const Type_PocketPenetrometer As Integer = 4
        Public Const Type_PressureMeter As Integer = 5
        Public Const Type_AtterbergLimits As Integer = 6
        Public Const Type_OCR_Record As Integer = 7
        Public Const Type_SPT As Integer = 8
        Public Const Type_CPT As Integer = 9
        Public Const Type_UU As Integer = 10

        Public Const Type_TXUU As Integer = 11

        Public Const Type_DirectShear As Integer = 12

        Public Const Type_Density As Integer = 13

        ''' <summary>
        ''' Both dates start as the current moment, so a new test does not carry the default Date
        ''' value.
        ''' </summary>
        Public Sub New()

            DateCompleted = DateTime.Now
            DateStarted = DateTime.Now

        End Sub

#Region "Extraction of test lists"
        ''' <summary>
        ''' Returns the tests of g that match every criterion given; a criterion left at -1, or any
        ''' negative value, is not checked. For instance, with MyTestType = 3 and BorIndex = 2 only
        ''' field vane tests of boring 2 are kept, whatever their SoilIndex. An empty input returns
        ''' Nothing rather than an empty list, while a non-empty input with no matches returns an
        ''' empty list.
        ''' </summary>
        Public Shared Function ReturnListBasedOnCriteria(ByRef g As List(Of GeotechTest), Optional MyTestType As Integer = -1, Optional BorIndex As Integer = -1, Optional MySoilIndex As Integer = -1) As List(Of GeotechTest)


            If g.Count = 0 Then Return Nothing

            Dim l As New List(Of GeotechTest)

            For Each TEST As GeotechTest In g

                Dim CriteriaMet As Boolean = True

                If MyTestType >= 0 Then
                    If Not TEST.TestType = MyTestType Then CriteriaMet = False
                End If
                If BorIndex >= 0 Then
                    If Not TEST.BoringIndex = BorIndex Then CriteriaMet = False
                End If
                If MySoilIndex >= 0 Then
                    If Not TEST.SoilIndex = MySoilIndex Then CriteriaMet = False
                End If

                If CriteriaMet Then l.Add(TEST)
            Next

            Return l

        End Function


        ''' <summary>
        ''' Returns the first test in g whose TestType equals MyTestType, or Nothing if no test
        ''' matches or g is empty.
        ''' </summary>
        Public Shared Function ReturnTestBasedOnType(ByRef g As List(Of GeotechTest), ByRef MyTestType As Integer) As GeotechTest


            For Each T As GeotechTest In g
                If T.TestType = MyTestType Then Return T
            Next

            Return Nothing

        End Function


#End Region
        ''' <summary>
        ''' Builds a new test with the same descriptive fields, a cloned Position and the input
        ''' values of this test. ProjectID and DatabaseID are copied only when OptionCopyDBids is
        ''' True; otherwise they stay at -1.
        ''' </summary>
        Public Function Clone(ByVal OptionCopyDBids As Boolean) As GeotechTest

            Dim g As New GeotechTest

            g.name = name
            g.Tag = Tag
            g.TestType = TestType
            g.DateStarted = DateStarted
            g.DateCompleted = DateCompleted
            g.ConductedBy = ConductedBy
            g.BoringTag = BoringTag
            g.SoilTag = SoilTag
            g.SoilIndex = SoilIndex
            g.BoringIndex = BoringIndex
            g.Position = Position.Clone


            If OptionCopyDBids Then
                g.ProjectID = ProjectID
                g.DatabaseID = DatabaseID
            End If

            Dim tSoilI As MOD_SoilStatPoint.SoilInputVal

            For Each inpval As MOD_SoilStatPoint.SoilInputVal In InputVal
                tSoilI = inpval
                g.InputVal.Add(tSoilI)
            Next

            'RawData
            g.RawData.Clear()
            Dim cx, copy As Object
            For Each o As Object In RawData

                cx = o
                cx.CopyTo(copy)
                g.RawData.Add(copy)

            Next


            Return g

        End Function

        ''' <summary>
        ''' Replaces InputVal with the set of input slots that a test of the current TestType takes.
        ''' Twelve slots start with Type -1 and val -1, and the Select assigns type codes to the
        ''' first few. Only slots with a Type of 0 or more are added, in slot order. A field vane
        ''' test, code 3, gets two entries with types 16 and 21, each with val -1; a type with no
        ''' case here, such as SPT or direct shear, ends with an empty list.
        ''' </summary>
        Public Sub ResetSetBasedOnType()

            InputVal.Clear()


            Dim Sv1 As New MOD_SoilStatPoint.SoilInputVal
            Dim Sv2 As New MOD_SoilStatPoint.SoilInputVal
            Dim Sv3 As New MOD_SoilStatPoint.SoilInputVal
            Dim Sv4 As New MOD_SoilStatPoint.SoilInputVal
            Dim Sv5 As New MOD_SoilStatPoint.SoilInputVal
            Dim Sv6 As New MOD_SoilStatPoint.SoilInputVal
            Dim Sv7 As New MOD_SoilStatPoint.SoilInputVal
            Dim Sv8 As New MOD_SoilStatPoint.SoilInputVal
            Dim Sv9 As New MOD_SoilStatPoint.SoilInputVal
            Dim Sv10 As New MOD_SoilStatPoint.SoilInputVal
            Dim Sv11 As New MOD_SoilStatPoint.SoilInputVal
            Dim Sv12 As New MOD_SoilStatPoint.SoilInputVal

            Sv1.Type = -1
            Sv2.Type = -1
            Sv3.Type = -1
            Sv4.Type = -1
            Sv5.Type = -1
            Sv6.Type = -1
            Sv7.Type = -1
            Sv8.Type = -1
            Sv9.Type = -1
            Sv10.Type = -1
            Sv11.Type = -1
            Sv12.Type = -1

            ' A val of -1 marks a value not yet entered; RemoveHigherDuplicatesOnSameDepth drops
            ' tests whose value is negative.
            Sv1.val = -1
            Sv2.val = -1
            Sv3.val = -1
            Sv4.val = -1
            Sv5.val = -1
            Sv6.val = -1
            Sv7.val = -1
            Sv8.val = -1
            Sv9.val = -1
            Sv10.val = -1
            Sv11.val = -1
            Sv12.val = -1


            Select Case TestType


                Case 0 'LL
                    Sv1.Type = 8
                Case 1 'PL
                    Sv1.Type = 7

                Case 6 'Atterberg limits
                    Sv1.Type = 8
                    ' Type_Density is a test type constant, used here as the input type code 13.
                    Sv2.Type = Type_Density
                    Sv3.Type = 7
                    Sv4.Type = 25
                    Sv5.Type = 38
                    Sv6.Type = 39
                    Sv7.Type = 40

                Case 7 'OCR record
                    Sv1.Type = 14
                    Sv2.Type = 43
                    Sv3.Type = 44
                    Sv4.Type = 42
                    Sv5.Type = 25
                    Sv6.Type = 22
                    Sv7.Type = 23

                Case 3 'Field Vane
                    Sv1.Type = 16
                    Sv2.Type = 21

                Case 11 'TXUU
                    Sv1.Type = 16
                    Sv2.Type = 17
                    Sv3.Type = 19
                    Sv4.Type = 20
                    Sv5.Type = 21
                    Sv6.Type = 22
                    Sv7.Type = 42

                Case 4 'Pocket Penetrometer
                    Sv1.Type = 16


                Case 13 'Density
                    Sv1.Type = 22
                    Sv2.Type = 25
                    Sv3.Type = 24
                    Sv4.Type = 23

                Case 2 'sieve
                    Sv1.Type = 27
                    Sv2.Type = 28
                    Sv3.Type = 35
                    Sv4.Type = 36
                    Sv5.Type = 37
                    Sv6.Type = 29
                    Sv7.Type = 30
                    Sv8.Type = 31
                    Sv9.Type = 32
                    Sv10.Type = 33
                    Sv11.Type = 34

            End Select

            ' Adding in slot order fixes the order of entries in InputVal, which is also the order
            ' in which they are written to XML.
            If Sv1.Type >= 0 Then InputVal.Add(Sv1)
            If Sv2.Type >= 0 Then InputVal.Add(Sv2)
            If Sv3.Type >= 0 Then InputVal.Add(Sv3)
            If Sv4.Type >= 0 Then InputVal.Add(Sv4)
            If Sv5.Type >= 0 Then InputVal.Add(Sv5)
            If Sv6.Type >= 0 Then InputVal.Add(Sv6)
            If Sv7.Type >= 0 Then InputVal.Add(Sv7)
            If Sv8.Type >= 0 Then InputVal.Add(Sv8)
            If Sv9.Type >= 0 Then InputVal.Add(Sv9)
            If Sv10.Type >= 0 Then InputVal.Add(Sv10)
            If Sv11.Type >= 0 Then InputVal.Add(Sv11)
            If Sv12.Type >= 0 Then InputVal.Add(Sv12)


        End Sub


        ''' <summary>
        ''' Writes the test as one GeotechTest element with the given ID: scalar fields first, then
        ''' one InputVal element per input value, then the position, then the raw data. Dates are
        ''' stored as OLE Automation numbers so that ReadFromXML can restore them with
        ''' Date.FromOADate.
        ''' </summary>
        Public Sub WriteXML(ByRef x As System.Xml.XmlWriter, ByRef ID As String)

            x.WriteStartElement("GeotechTest")
            x.WriteAttributeString("ID", ID)

            x.WriteElementString("Name", name)
            x.WriteElementString("Tag", Tag)
            x.WriteElementString("TestType", TestType)
            x.WriteElementString("DateStarted", DateStarted.ToOADate)
            x.WriteElementString("DateCompleted", DateCompleted.ToOADate)
            x.WriteElementString("ConductedBy", ConductedBy)
            x.WriteElementString("BoringTag", BoringTag)
            x.WriteElementString("BoringIndex", BoringIndex)
            x.WriteElementString("SoilTag", SoilTag)
            x.WriteElementString("SoilIndex", SoilIndex)
            x.WriteElementString("DatabaseID", DatabaseID)
            x.WriteElementString("ProjectID", ProjectID)

            ' Each input value is written with its own Type as the element ID.
            For Each inpval As MOD_SoilStatPoint.SoilInputVal In InputVal

                WriteSoilInputValToXML(x, inpval, inpval.Type)
            Next

            Position.WriteToXML(x, "POS")


            ' xc numbers the raw-data elements across all four loops, so their IDs do not repeat
            ' between loops.
            Dim xc As Integer = -1
            ' Each loop casts the elements of RawData to one kind. The first element of another
            ' kind throws, and the empty Catch ends that loop without error. A list holding a
            ' single kind is therefore written in full by its own loop and skipped by the other
            ' three.
            Try
                For Each T As MOD_SieveTests.SieveTestRawData In RawData

                    xc += 1
                    T.WriteToXML(x, xc)
                Next
            Catch ex As Exception


            End Try

            Try
                For Each T As MOD_ConsolidationTests.ConsolidationRawData In RawData

                    xc += 1
                    T.WriteToXML(x, xc)
                Next
            Catch ex As Exception


            End Try

            Try
                For Each T As MOD_Triaxial.TriaxialTest In RawData

                    xc += 1
                    T.WriteToXML(x, xc)
                Next
            Catch ex As Exception


            End Try


            Try
                For Each T As MOD_DirectShear.DirectShearTest In RawData

                    xc += 1
                    T.WriteToXML(x, xc)
                Next
            Catch ex As Exception


            End Try

            x.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Writes one InputVal element with the ID as its attribute and Type and val as child text;
        ''' ReadSoilInputValFromXML reads the same two names.
        ''' </summary>
        Public Shared Sub WriteSoilInputValToXML(ByRef x As System.Xml.XmlWriter, ByRef inp As MOD_SoilStatPoint.SoilInputVal, ByRef ID As String)

            x.WriteStartElement("InputVal")
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("Type", inp.Type)
            x.WriteElementString("val", inp.val)
            x.WriteEndElement()


        End Sub
        ''' <summary>
        ''' Fills inp from the children of an InputVal element: Type through CInt and val through
        ''' implicit conversion. Other elements are ignored, and missing ones leave inp unchanged.
        ''' </summary>
        Public Shared Sub ReadSoilInputValFromXML(ByRef xl As Xml.XmlNodeList, ByRef inp As MOD_SoilStatPoint.SoilInputVal)


            For Each xNodeL As Xml.XmlNode In xl


                Select Case xNodeL.LocalName

                    Case "Type"

                        inp.Type = CInt(xNodeL.InnerText)

                    Case "val"

                        inp.val = xNodeL.InnerText


                End Select
            Next


        End Sub

        ''' <summary>
        ''' Restores a test from the children of a GeotechTest element, matching WriteXML element by
        ''' element. InputVal and RawData are emptied first. Scalar fields and Position keep their
        ''' values when their element is absent, so fields missing from the XML keep what the object
        ''' held before.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xl As Xml.XmlNodeList)

            InputVal.Clear()

            ' One SoilInputVal variable is reused: each InputVal element is read into it and then
            ' added to the list.
            Dim tSoilI As New MOD_SoilStatPoint.SoilInputVal

            RawData.Clear()

            For Each xNodeL As Xml.XmlNode In xl


                Select Case xNodeL.LocalName

                    Case "Name"
                        name = xNodeL.InnerText

                    Case "Tag"
                        Tag = xNodeL.InnerText

                    Case "TestType"
                        ' Numeric fields are converted from text implicitly and throw
                        ' InvalidCastException on text that does not parse.
                        TestType = xNodeL.InnerText

                    Case "DateStarted"
                        DateStarted = Date.FromOADate(xNodeL.InnerText)

                    Case "DateCompleted"
                        DateCompleted = Date.FromOADate(xNodeL.InnerText)

                    Case "ConductedBy"
                        ConductedBy = xNodeL.InnerText

                    Case "BoringTag"
                        BoringTag = xNodeL.InnerText

                    Case "BoringIndex"
                        BoringIndex = xNodeL.InnerText

                    Case "SoilTag"
                        SoilTag = xNodeL.InnerText

                    Case "SoilIndex"
                        SoilIndex = xNodeL.InnerText

                    Case "InputVal"
                        ReadSoilInputValFromXML(xNodeL.ChildNodes, tSoilI)
                        InputVal.Add(tSoilI)

                    ' The position is read from the GeoRef element that GeoRef.WriteToXML
                    ' produces, into the existing Position object.
                    Case "GeoRef"
                        Position.ReadFromXML(xNodeL.ChildNodes)

                    Case "DatabaseID"
                        DatabaseID = xNodeL.InnerText

                    Case "ProjectID"
                        ProjectID = xNodeL.InnerText


                    ' Raw-data elements are dispatched by element name to a new object of the
                    ' matching kind, which reads its own children before it is appended to
                    ' RawData.
                    Case "SieveTestRawData"
                        Dim T As New MOD_SieveTests.SieveTestRawData
                        T.ReadXML(xNodeL.ChildNodes)
                        RawData.Add(T)

                    Case "ConsolidationRawData"
                        Dim T As New MOD_ConsolidationTests.ConsolidationRawData
                        T.ReadXML(xNodeL.ChildNodes)
                        RawData.Add(T)

                    Case "TriaxialTestData"
                        Dim T As New MOD_Triaxial.TriaxialTest
                        T.ReadFromXML(xNodeL.ChildNodes)
                        RawData.Add(T)


                    Case "DirectShearTest"
                        Dim T As New MOD_DirectShear.DirectShearTest
                        T.ReadFromXML(xNodeL.ChildNodes)
                        RawData.Add(T)

                End Select
            Next


        End Sub


        ''' <summary>
        ''' Puts the same GeotechTest instances into a List(Of Object) for code that takes untyped
        ''' lists.
        ''' </summary>
        Public Shared Function GenerateObjectList(ByRef T As List(Of GeotechTest)) As List(Of Object)

            GenerateObjectList = New List(Of Object)
            GenerateObjectList.AddRange(T)

        End Function


        ''' <summary>
        ''' Returns the largest value of the given input type across the tests, reading only the
        ''' first matching entry of each test. The running maximum starts at 0, so the result is
        ''' never negative: an empty list, no matches or only -1 placeholders all give 0. For values
        ''' 2.5 and 4.0 in two tests the result is 4.0.
        ''' </summary>
        Public Shared Function ReturnMaxValInput(ByRef T1 As List(Of GeotechTest), ByRef InputType As Integer) As Double

            Dim MyMax As Double = 0


            For Each T As GeotechTest In T1

                For Each SV As MOD_SoilStatPoint.SoilInputVal In T.InputVal

                    If SV.Type = InputType Then
                        MyMax = Math.Max(MyMax, SV.val)
                        Exit For
                    End If


                Next

            Next

            Return MyMax

        End Function

        ''' <summary>
        ''' Returns the val of the first input value whose Type matches, or -1.0 when none does; the
        ''' helpers below treat negative results as missing.
        ''' </summary>
        Public Function GetValByType(ByRef InputType As Integer) As Double

            For Each sv As MOD_SoilStatPoint.SoilInputVal In InputVal

                If sv.Type = InputType Then Return sv.val
            Next

            Return -1.0

        End Function

        ''' <summary>
        ''' Does the same lookup as the overload above, but returns nullVal instead of -1.0 when no
        ''' entry matches, so the caller chooses the marker for a missing value.
        ''' </summary>
        Public Function GetValByType(ByRef InputType As Integer, ByVal nullVal As Object) As Object

            For Each sv As MOD_SoilStatPoint.SoilInputVal In InputVal

                If sv.Type = InputType Then Return sv.val
            Next

            Return nullVal

        End Function

        ''' <summary>
        ''' Sets val on every input value whose Type matches and adds nothing when none matches.
        ''' Each entry is read out, changed and stored back into the list at the same index.
        ''' </summary>
        Public Sub SetValByType(ByRef InputType As Integer, ByVal Val As Double)

            For i As Integer = 0 To InputVal.Count - 1

                Dim sv As MOD_SoilStatPoint.SoilInputVal = InputVal.Item(i)

                If sv.Type = InputType Then
                    sv.val = Val
                    InputVal.Item(i) = sv
                End If

            Next

        End Sub


        ''' <summary>
        ''' Returns a new list holding clones, database IDs included, of the tests, ordered by
        ''' ascending Position.Depth; the input list and its tests are left untouched. The nested
        ''' loops compare each position with every later one and swap when the earlier test is
        ''' deeper, so after pass i the shallowest remaining test sits at index i. Depths 5, 2, 3
        ''' come out as 2, 3, 5.
        ''' </summary>
        Public Shared Function SortOnDepth(ByRef TL As List(Of GeotechTest)) As List(Of GeotechTest)

            Dim GT_List As New List(Of GeotechTest)

            For Each T As GeotechTest In TL

                GT_List.Add(T.Clone(True))

            Next

            If TL.Count > 0 Then

                For i As Integer = 0 To GT_List.Count - 2

                    For j As Integer = i + 1 To GT_List.Count - 1

                        If GT_List.Item(i).Position.Depth > GT_List.Item(j).Position.Depth Then

                            Dim KEEP As GeotechTest = New GeotechTest
                            KEEP = GT_List.Item(i).Clone(True)
                            GT_List.Item(i) = GT_List.Item(j).Clone(True)
                            GT_List.Item(j) = KEEP

                        End If
                    Next
                Next

            End If

            Return GT_List


        End Function


        ''' <summary>
        ''' Returns clones of the tests that have a non-negative value of MyItemType, with at most
        ''' one test per depth among neighbours. Only adjacent entries are compared, so the input
        ''' should already be sorted by depth. Of two neighbours at equal depth the one with the
        ''' larger value stays, and the earlier one on a tie. Depths 2, 2, 3 with values 5, 7, 4
        ''' give depth 2 with value 7 and depth 3 with value 4.
        ''' </summary>
        Public Shared Function RemoveHigherDuplicatesOnSameDepth(ByRef TL As List(Of GeotechTest), ByRef MyItemType As Integer) As List(Of GeotechTest)


            Dim GT_List As New List(Of GeotechTest)

            For Each T As GeotechTest In TL

                GT_List.Add(T.Clone(True))

            Next

            ' Walking backwards keeps the indices of unvisited items valid while items are
            ' removed; tests lacking the value, returned as -1, are dropped here.
            For k As Integer = GT_List.Count - 1 To 0 Step -1

                Dim MyVal As Double = GT_List.Item(k).GetValByType(MyItemType)

                If MyVal < 0 Then GT_List.RemoveAt(k)

            Next

NEXT_REMOVAL:

            ' With one test left there is nothing to compare; an empty list skips the loop below
            ' and is returned as is.
            If GT_List.Count = 1 Then Return GT_List

            For i = 0 To GT_List.Count - 2

                If GT_List.Item(i + 1).Position.Depth = GT_List.Item(i).Position.Depth Then

                    If GT_List.Item(i + 1).GetValByType(MyItemType) <= GT_List.Item(i).GetValByType(MyItemType) Then


                        GT_List.RemoveAt(i + 1)

                    Else

                        GT_List.RemoveAt(i)

                    End If

                    ' Restarting the scan after each removal keeps the loop bounds in step with
                    ' the shortened list.
                    GoTo NEXT_REMOVAL

                End If
            Next


            Return GT_List


        End Function


        ''' <summary>
        ''' Array form: keeps one entry for every repeated depth in xDepth, together with the
        ''' matching entry of yVAL, and replaces both arrays with the reduced ones. Every pair of
        ''' entries is compared, not just neighbours, and the one with the smaller value stays, the
        ''' earlier one on a tie. Depths 1, 1, 2 with values 4, 3, 6 become depths 1, 2 with values
        ''' 3, 6. yVAL must be at least as long as xDepth.
        ''' </summary>
        Public Shared Sub RemoveHigherDuplicatesOnSameDepth(ByRef xDepth() As Double, ByRef yVAL() As Double)

            Dim DP_LIST As New List(Of Double)
            Dim VAL_LIST As New List(Of Double)

            If xDepth Is Nothing Then Exit Sub
            ' Nothing, or a single entry, needs no reduction and leaves both arrays untouched.
            If xDepth.GetUpperBound(0) = 0 Then Exit Sub

            DP_LIST.AddRange(xDepth)
            VAL_LIST.AddRange(yVAL)
reduction:
            For i = 0 To DP_LIST.Count - 2

                For j = i + 1 To DP_LIST.Count - 1

                    If DP_LIST.Item(i) = DP_LIST.Item(j) Then

                        If VAL_LIST.Item(j) >= VAL_LIST.Item(i) Then

                            VAL_LIST.RemoveAt(j)
                            DP_LIST.RemoveAt(j)

                        Else

                            VAL_LIST.RemoveAt(i)
                            DP_LIST.RemoveAt(i)

                        End If

                        ' Restarting after each removal keeps i and j within the shortened lists.
                        GoTo reduction

                    End If
                Next
            Next

            Dim upp_ As Integer = DP_LIST.Count - 1

            ReDim xDepth(upp_)
            ReDim yVAL(upp_)

            For k As Integer = 0 To upp_
                xDepth(k) = DP_LIST.Item(k)
                yVAL(k) = VAL_LIST.Item(k)
            Next

        End Sub


        ''' <summary>
        ''' Fills xDepth and yVAL with the depth and the MyValType value of each test, sorted by
        ''' ascending depth through SortOnDepth; tests without the value contribute -1. An empty
        ''' list leaves both arrays as they were.
        ''' </summary>
        Public Shared Sub GenerateArrayDepthVal(ByRef TL As List(Of GeotechTest), ByRef MyValType As Integer, ByRef xDepth() As Double, ByRef yVAL() As Double)

            Dim SortedList As New List(Of GeotechTest)

            SortedList = SortOnDepth(TL)

            Dim upp_ As Integer = SortedList.Count - 1

            If upp_ < 0 Then Exit Sub

            ReDim xDepth(upp_)
            ReDim yVAL(upp_)

            For I = 0 To upp_

                xDepth(I) = SortedList(I).Position.Depth
                yVAL(I) = SortedList(I).GetValByType(MyValType)

            Next


        End Sub


        ''' <summary>
        ''' Returns the value of MyValType at depth d, passing the two tests whose depths bracket d
        ''' to Find_VALinBetweenX with both depths and values. TL must be sorted by ascending depth,
        ''' since its first and last entries set the valid range. A d outside that range, or an
        ''' empty list, gives -1. With tests at depths 2 and 4 and d = 3, the pair at indices 0 and
        ''' 1 is used.
        ''' </summary>
        Public Shared Function ReturnValAtDepth(ByRef TL As List(Of GeotechTest), ByRef MyValType As Integer, ByRef d As Double) As Double

            If TL.Count = 0 Then Return -1

            Dim minDP As Double = TL.Item(0).Position.Depth
            Dim upp_ As Integer = TL.Count - 1
            Dim maxdP As Double = TL.Item(upp_).Position.Depth


            If (d < minDP) Or (d > maxdP) Then Return -1

            For iy As Integer = 0 To upp_ - 1

                ' The first bracketing pair wins, so a d equal to an inner depth uses the interval
                ' that ends there.
                If (d >= TL.Item(iy).Position.Depth) And (d <= TL.Item(iy + 1).Position.Depth) Then

                    Dim y1 As Double = TL.Item(iy).GetValByType(MyValType)
                    Dim y2 As Double = TL.Item(iy + 1).GetValByType(MyValType)

                    ReturnValAtDepth = Find_VALinBetweenX(d, TL.Item(iy).Position.Depth, y1, TL.Item(iy + 1).Position.Depth, y2)


                    Exit Function

                End If
            Next

            Return -1

        End Function


        ''' <summary>
        ''' Multiplies every input value by the factor that SoilStatPoint.ReturnConversionFactor
        ''' gives for its type and unit setting, storing each changed entry back at its index.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As UnitConversion, ByRef DoRound As Boolean)

            Dim mult As Double


            For i As Integer = 0 To InputVal.Count - 1

                Dim sv As MOD_SoilStatPoint.SoilInputVal = InputVal.Item(i)
                mult = MOD_SoilStatPoint.SoilStatPoint.ReturnConversionFactor(sv.Type, u)
                sv.val *= mult
                InputVal.Item(i) = sv


            Next


        End Sub

        ''' <summary>
        ''' Returns a readable name for a test type code. Codes without a case, including
        ''' Type_DirectShear and Type_Density, fall through, and the function returns Nothing.
        ''' </summary>
        Public Shared Function ReturnDescription(ByRef MyTYPE As Integer) As String


            Select Case MyTYPE
                Case Type_LiquidLimit
                    Return "Liquid Limit test"
                Case Type_PlasticLimit
                    Return "Plastic Limit test"
                Case Type_SieveAnalysis
                    Return "Sieve analysis"
                Case Type_FieldVane
                    Return "Field vane test"
                Case Type_PocketPenetrometer
                    Return "Pocket penetrometer test"
                Case Type_PressureMeter
                    Return "Pressure meter test"
                Case Type_AtterbergLimits
                    Return "Atterberg Limits test"
                Case Type_OCR_Record
                    Return "Consolidation test"
                Case Type_SPT
                    Return "Standard penetration test"
                Case Type_CPT
                    Return "Cone penetrometer test"
                Case Type_UU
                    Return "Unconfined Undrained compression test"
                Case Type_TXUU
                    Return "Triaxial unconsolidated undrained test"

            End Select


        End Function

        ''' <summary>
        ''' Returns a short label for a test type code; it covers the same codes as
        ''' ReturnDescription and returns Nothing for the others.
        ''' </summary>
        Public Shared Function ReturnQuickDesignation(ByRef MyTYPE As Integer) As String


            Select Case MyTYPE
                Case Type_LiquidLimit
                    Return "LL"
                Case Type_PlasticLimit
                    Return "PL"
                Case Type_SieveAnalysis
                    Return "Sieve"
                Case Type_FieldVane
                    Return "FV"
                Case Type_PocketPenetrometer
                    Return "PP"
                Case Type_PressureMeter
                    Return "PM"
                Case Type_AtterbergLimits
                    Return "AT"
                Case Type_OCR_Record
                    Return "CS"
                Case Type_SPT
                    Return "SPT"
                Case Type_CPT
                    Return "CPT"
                Case Type_UU
                    Return "UU"
                Case Type_TXUU
                    Return "TXUU"

            End Select


        End Function
        ''' <summary>
        ''' Lists the test type codes treated as strength tests: field vane, pocket penetrometer,
        ''' UU, TXUU and direct shear.
        ''' </summary>
        Public Shared Function ReturnListOfStrengthTestTypes() As List(Of Integer)

            Dim out As New List(Of Integer)
            out.Add(Type_FieldVane)
            out.Add(Type_PocketPenetrometer)
            out.Add(Type_UU)
            out.Add(Type_TXUU)
            out.Add(Type_DirectShear)

            Return out

        End Function

        ''' <summary>
        ''' Appends a new, empty raw-data object of the kind tied to the test type: sieve,
        ''' consolidation for Type_OCR_Record, triaxial for Type_TXUU, or direct shear. Other types
        ''' add nothing. It does not look at what RawData already holds.
        ''' </summary>
        Public Sub AddRawTestBasedOnTestType(ByVal MyTestType As Integer)

            Select Case MyTestType

                Case Type_SieveAnalysis

                    Dim D As New MOD_SieveTests.SieveTestRawData
                    RawData.Add(D)

                Case Type_OCR_Record

                    Dim D As New MOD_ConsolidationTests.ConsolidationRawData
                    RawData.Add(D)

                Case Type_TXUU

                    Dim D As New MOD_Triaxial.TriaxialTest
                    RawData.Add(D)

                Case Type_DirectShear

                    Dim d As New MOD_DirectShear.DirectShearTest
                    RawData.Add(d)

            End Select

        End Sub

        ''' <summary>
        ''' Adds a raw-data object for the test type only when RawData holds none yet. GotMatch
        ''' becomes True as soon as the typed loop visits an element. That loop casts every element
        ''' to the kind of the type, so RawData is expected to hold only that kind.
        ''' </summary>
        Public Sub AddRawTestBasedOnTestTypeIfDoesNotExist(ByRef MyTestType As Integer)

            Dim GotMatch As Boolean


            Select Case MyTestType

                Case Type_SieveAnalysis

                    For Each D As MOD_SieveTests.SieveTestRawData In RawData

                        GotMatch = True

                    Next

                Case Type_OCR_Record

                    For Each D As MOD_ConsolidationTests.ConsolidationRawData In RawData

                        GotMatch = True

                    Next

                Case Type_TXUU

                    For Each D As MOD_Triaxial.TriaxialTest In RawData

                        GotMatch = True

                    Next

                Case Type_DirectShear

                    For Each d As MOD_DirectShear.DirectShearTest In RawData

                        GotMatch = True


                    Next

            End Select


            ' GotMatch stays False for an empty RawData and for types without a case, and
            ' AddRawTestBasedOnTestType adds nothing for the latter.
            If Not GotMatch Then AddRawTestBasedOnTestType(MyTestType)


        End Sub

        ''' <summary>
        ''' Returns the raw-data objects of the kind tied to MyTestType for the sieve, consolidation
        ''' and triaxial types; any other value, direct shear included, returns an empty list. As in
        ''' the loops above, every element of RawData is cast to that kind.
        ''' </summary>
        Public Function ReturnMatchingRawDataTestList(ByRef MyTestType As Object) As List(Of Object)

            ReturnMatchingRawDataTestList = New List(Of Object)


            Select Case MyTestType

                Case Type_SieveAnalysis

                    For Each D As MOD_SieveTests.SieveTestRawData In RawData

                        ReturnMatchingRawDataTestList.Add(D)

                    Next

                Case Type_OCR_Record

                    For Each D As MOD_ConsolidationTests.ConsolidationRawData In RawData

                        ReturnMatchingRawDataTestList.Add(D)

                    Next

                Case Type_TXUU

                    For Each D As MOD_Triaxial.TriaxialTest In RawData

                        ReturnMatchingRawDataTestList.Add(D)

                    Next

            End Select

        End Function


    End Class


End Module
End Namespace
