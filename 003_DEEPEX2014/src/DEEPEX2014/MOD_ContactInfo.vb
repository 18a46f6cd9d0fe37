' Contact records for companies and people are held in public fields and saved to and loaded from
' XML. Each class writes itself as one element with an ID attribute. Each scalar field becomes one
' child element, and each list entry becomes its own repeated child element. CompanyInfo and
' PersonalContactInfo own lists of Telephone, EmailInfo and MapAddress, and pass the same writer
' or node to those types' WriteToXML and ReadXML. ReadXML walks child nodes and branches on each
' node's LocalName. Numbers and Booleans leave as text through implicit conversion, for example
' True becomes "True", and are converted back from InnerText when read.
Namespace DEEPEX2014
Module MOD_ContactInfo
    Public Class CompanyInfo
        Public Name As String
        Public ParentAccount As String
        Public IsActive As Boolean
        Public TAGS As New List(Of String)
        Public Telephone As New List(Of Telephone)
        Public emails As New List(Of EmailInfo)
        Public MyAddress As New List(Of MapAddress)
        ''' <summary>
        ''' The TYPE_ constants below name codes 0 to 8, but nothing here checks that MAJOR_TYPE or
        ''' the entries in TYPES stay in that range.
        ''' </summary>
        Public MAJOR_TYPE As Integer
        Public TYPES As New List(Of Integer)
        Public Const TYPE_NotDefined As Integer = 0 'not defined type
        Public Const TYPE_GeotechnEngr As Integer = 1
        Public Const TYPE_Owner As Integer = 2
        Public Const TYPE_DrillingContractor As Integer = 3
        Public Const TYPE_Laboratory As Integer = 4
        Public Const TYPE_GeneralContractor As Integer = 5
        Public Const TYPE_PM As Integer = 6
        Public Const TYPE_SUPPLIER As Integer = 7
        Public Const TYPE_OTHER As Integer = 8


        ''' <summary>
        ''' Every scalar field is written even when it is Nothing. XmlWriter then emits an empty
        ''' element, so a Nothing string reads back as an empty string rather than Nothing.
        ''' </summary>
        Sub WriteToXML(ByRef x As Xml.XmlWriter, ByRef ID As String)
            Dim nom = "CompanyInfo"
            x.WriteStartElement(nom)
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("Name", Name)
            x.WriteElementString("ParentAccount", ParentAccount)
            x.WriteElementString("IsActive", IsActive)
            x.WriteElementString("MAJOR_TYPE", MAJOR_TYPE)
            For Each t In TYPES
                x.WriteElementString("TYPES", t)
            Next
            For Each t In TAGS
                x.WriteElementString("TAGS", t)
            Next

            ' j restarts at 0 for each list, so each kind is numbered from 1 in list order. For
            ' example, two telephones and one email get Telephone IDs 1 and 2 and EmailInfo ID 1.
            ' ReadXML only looks at child nodes, so these ID attributes are not read back.
            Dim j As Integer = 0
            For Each b In Telephone
                j += 1
                b.WriteToXML(x, j)
            Next
            j = 0
            For Each b In MyAddress
                j += 1
                b.WriteToXML(x, j)
            Next
            j = 0
            For Each b In emails
                j += 1
                b.WriteToXML(x, j)
            Next

            x.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Expects the child nodes of a CompanyInfo element. Element order does not matter and
        ''' unknown names are skipped. If a scalar element repeats, the last one wins, while each
        ''' TYPES or TAGS element adds one entry.
        ''' </summary>
        Sub ReadXML(ByRef xL As Xml.XmlNodeList)
            ' Lists are cleared so a reread replaces their contents instead of appending. Name,
            ' ParentAccount, IsActive and MAJOR_TYPE are not reset, so they keep earlier values
            ' when their elements are absent.
            TAGS.Clear()
            TYPES.Clear()
            Telephone.Clear()
            emails.Clear()
            MyAddress.Clear()
            For Each x As Xml.XmlNode In xL
                Select Case x.LocalName
                    Case "Name"
                        Name = x.InnerText
                    Case "ParentAccount"
                        ParentAccount = x.InnerText
                    Case "IsActive"
                        IsActive = x.InnerText
                    Case "MAJOR_TYPE"
                        ' Implicit conversion turns text such as "3" into 3. Text that is not
                        ' numeric, including an empty string, throws instead of giving 0.
                        MAJOR_TYPE = x.InnerText
                    Case "TYPES"
                        ' CInt throws on text that is not numeric, so one bad TYPES entry stops
                        ' the whole read partway through.
                        TYPES.Add(CInt(x.InnerText))
                    Case "TAGS"
                        Dim t As String = x.InnerText
                        TAGS.Add(t)
                    Case "Telephone"
                        Dim tel As New Telephone
                        tel.ReadXML(x.ChildNodes)
                        Telephone.Add(tel)
                    Case "EmailInfo"
                        Dim em As New EmailInfo
                        em.ReadXML(x.ChildNodes)
                        emails.Add(em)
                    Case "MapAddress"
                        Dim mad As New MapAddress
                        ' Unlike Telephone and EmailInfo, which receive the child nodes,
                        ' MapAddress.ReadXML receives the element node itself.
                        mad.ReadXML(x)
                        MyAddress.Add(mad)
                End Select
            Next
        End Sub


    End Class

    Public Class PersonalContactInfo
        Public FirstName As String
        Public MiddleName As String
        Public LastName As String
        Public Initials As String
        Public CompanyName As String
        Public Title As String
        Public Notes As String

        Public TAGS As New List(Of String)
        Public IsEmployee As Boolean
        Public Telephone As New List(Of Telephone)
        Public emails As New List(Of EmailInfo)
        Public MyAddress As New List(Of MapAddress)

        ''' <summary>
        ''' Same layout as CompanyInfo.WriteToXML but without MAJOR_TYPE or TYPES. Each nested list
        ''' is numbered from 1 on its own.
        ''' </summary>
        Sub WriteToXML(ByRef x As Xml.XmlWriter, ByRef ID As String)
            Dim nom = "PersonalContactInfo"
            x.WriteStartElement(nom)
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("FirstName", FirstName)
            x.WriteElementString("MiddleName", MiddleName)
            x.WriteElementString("LastName", LastName)
            x.WriteElementString("Initials", Initials)
            x.WriteElementString("CompanyName", CompanyName)
            x.WriteElementString("Title", Title)
            x.WriteElementString("Notes", Notes)

            x.WriteElementString("IsEmployee", IsEmployee)
            For Each t In TAGS
                x.WriteElementString("TAGS", t)
            Next

            Dim j As Integer = 0
            For Each b In Telephone
                j += 1
                b.WriteToXML(x, j)
            Next
            j = 0
            For Each b In MyAddress
                j += 1
                b.WriteToXML(x, j)
            Next
            j = 0
            For Each b In emails
                j += 1
                b.WriteToXML(x, j)
            Next

            x.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Mirrors WriteToXML: lists are cleared first, while scalar fields missing from the input
        ''' keep their prior values. IsEmployee is converted from text, so "True" and "False"
        ''' round-trip but other text throws.
        ''' </summary>
        Sub ReadXML(ByRef xL As Xml.XmlNodeList)
            TAGS.Clear()
            Telephone.Clear()
            emails.Clear()
            MyAddress.Clear()
            For Each x As Xml.XmlNode In xL
                Select Case x.LocalName
                    Case "FirstName"
                        FirstName = x.InnerText
                    Case "MiddleName"
                        MiddleName = x.InnerText
                    Case "LastName"
                        LastName = x.InnerText
                    Case "Initials"
                        Initials = x.InnerText
                    Case "CompanyName"
                        CompanyName = x.InnerText
                    Case "Title"
                        Title = x.InnerText
                    Case "Notes"
                        Notes = x.InnerText
                    Case "IsEmployee"
                        IsEmployee = x.InnerText
                    Case "TAGS"
                        Dim t As String = x.InnerText
                        TAGS.Add(t)
                    Case "Telephone"
                        Dim tel As New Telephone
                        tel.ReadXML(x.ChildNodes)
                        Telephone.Add(tel)
                    Case "EmailInfo"
                        Dim em As New EmailInfo
                        em.ReadXML(x.ChildNodes)
                        emails.Add(em)
                    Case "MapAddress"
                        Dim mad As New MapAddress
                        mad.ReadXML(x)
                        MyAddress.Add(mad)
                End Select
            Next
        End Sub
    End Class

    Public Class Telephone
        Public Number As String
        Public Country As String
        Public Type As Integer
        Public IsPreferred As Boolean
        Public OtherDescribe As String

        ''' <summary>
        ''' Codes stored in the Type field. For example, a mobile number is written as
        ''' &lt;Type&gt;1&lt;/Type&gt; and read back as 1.
        ''' </summary>
        Public Const TYPE_LandLine As Integer = 0
        Public Const TYPE_Mobile As Integer = 1
        Public Const TYPE_Work As Integer = 2
        Public Const TYPE_Home As Integer = 3
        Public Const TYPE_Fax As Integer = 4
        Public Const TYPE_Other As Integer = 5

        Sub WriteToXML(ByRef x As Xml.XmlWriter, ByRef ID As String)
            Dim nom = "Telephone"
            x.WriteStartElement(nom)
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("Number", Number)
            x.WriteElementString("Country", Country)
            x.WriteElementString("Type", Type)
            x.WriteElementString("IsPreferred", IsPreferred)
            x.WriteElementString("OtherDescribe", OtherDescribe)
            x.WriteEndElement()
        End Sub

        ''' <summary>
        ''' The fields are not reset first, so calling this on a reused object leaves fields whose
        ''' elements are missing unchanged. An empty or non-numeric Type, or text other than a
        ''' Boolean in IsPreferred, throws during conversion.
        ''' </summary>
        Sub ReadXML(ByRef xL As Xml.XmlNodeList)
            For Each x As Xml.XmlNode In xL
                Select Case x.LocalName
                    Case "Number"
                        Number = x.InnerText
                    Case "Country"
                        Country = x.InnerText
                    Case "Type"
                        Type = x.InnerText
                    Case "IsPreferred"
                        IsPreferred = x.InnerText
                    Case "OtherDescribe"
                        OtherDescribe = x.InnerText
                End Select
            Next
        End Sub

    End Class
    Public Class EmailInfo
        Public email As String
        Public Type As Integer
        Public OtherDescribe As String
        Public IsPreferred As Boolean
        ''' <summary>
        ''' These are instance fields rather than Const like Telephone's codes, so an object is
        ''' needed to read the values 0, 1 and 2.
        ''' </summary>
        Public Type_Work As Integer = 0
        Public Type_Home As Integer = 1
        Public Type_Other As Integer = 2

        Sub WriteToXML(ByRef x As Xml.XmlWriter, ByRef ID As String)
            Dim nom = "EmailInfo"
            x.WriteStartElement(nom)
            x.WriteAttributeString("ID", ID)
            ' The element is named "Email" while the field is email. ReadXML matches on "Email",
            ' so renaming either one breaks the round trip.
            x.WriteElementString("Email", email)
            x.WriteElementString("Type", Type)
            x.WriteElementString("IsPreferred", IsPreferred)
            x.WriteElementString("OtherDescribe", OtherDescribe)
            x.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Receives the child nodes of one EmailInfo element and ignores unknown names. Like
        ''' Telephone.ReadXML, it leaves fields unchanged when their elements are missing.
        ''' </summary>
        Sub ReadXML(ByRef xL As Xml.XmlNodeList)
            For Each x As Xml.XmlNode In xL
                Select Case x.LocalName
                    Case "Email"
                        email = x.InnerText
                    Case "Type"
                        Type = x.InnerText
                    Case "IsPreferred"
                        IsPreferred = x.InnerText
                    Case "OtherDescribe"
                        OtherDescribe = x.InnerText
                End Select
            Next
        End Sub
    End Class
End Module
End Namespace
