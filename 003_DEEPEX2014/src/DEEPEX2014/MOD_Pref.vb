' Keeps the program's user preferences in one shared Prefs object, reached through getInstance.
' Four of its fields are saved to and loaded from a Preferences.xml file in a given folder.
' WriteXMLfile builds the XML document and lets WriteToXML write the Preferences element, while
' ReadXMLfile finds Preferences elements and hands each one to ReadFromXML. ReportedDateFormat,
' where 0 means month-first and 1 means day-first, drives the date formatting helpers and the
' label that ReturnDateFormat returns.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_Pref

#Region "Class Pref"
    Public Class Prefs

        ' --- singleton ---
        'Constructor
        Private Sub New()
        End Sub

        'instance, defined as nothing
        Private Shared instance As Prefs

        'function getInstance, which check if instance exists or not
        Public Shared Function getInstance() As Prefs
            ' The object is created on the first call and the same one is returned on every later
            ' call, so all callers share these settings.
            If IsNothing(instance) Then
                instance = New Prefs
            End If
            Return instance
        End Function

        ' --- Variables ---
        Public Chaine As String = "*"
        ''' <summary>
        ''' GetDataBaseDir appends text to DataPath without adding a separator, so DataPath needs a
        ''' trailing backslash when it is set.
        ''' </summary>
        Public DataPath As String = ""
        Public BasePath As String
        Public RegistredTo As String = "My company"
        Public Engineer As String = "Me"
        ''' <summary>
        ''' 0 means month-first and 1 means day-first, as ReturnDateFormat shows; it stays 0 until a
        ''' file or caller sets it.
        ''' </summary>
        Public ReportedDateFormat As Integer
        ''' <summary>
        ''' WriteToXML does not save PlotColor, the window fields or MyPaperKind's neighbours above
        ''' it, so they keep these initial values unless code changes them.
        ''' </summary>
        Public PlotColor As String = "Rainbow"
        Public WindowX As Integer = 4
        Public WindowY As Integer = 4
        Public WindowW As Integer = 1024
        Public WindowH As Integer = 768
        Public MyPaperKind As Integer = 1


        ''' <summary>
        ''' The values written are this instance's fields. S only stops the write when it is
        ''' Nothing. Any error is passed on to the caller.
        ''' </summary>
        Public Sub WriteXMLfile(ByRef S As Prefs, ByVal basePath As String)
            On Error GoTo L0
            If S Is Nothing Then Exit Sub
            ' basePath is joined directly to the file name, so it must end with a backslash for
            ' the file to land inside that folder.
            Dim nFile As String = basePath & "Preferences.xml"

            Dim writer As New System.Xml.XmlTextWriter(nFile, System.Text.Encoding.UTF8)
            ' True writes standalone="yes" in the XML declaration.
            writer.WriteStartDocument(True)
            WriteToXML(writer, "Preferences")
            writer.WriteEndDocument()
            writer.Close()
            Exit Sub
L0:
            ' The error is rebuilt as an exception so callers can handle it with Try/Catch.
            Throw Err.GetException()
        End Sub
        Public Sub ReadXMLfile(ByVal BasePath As String)
            ' Any error, such as unreadable XML or a non-numeric value, jumps to the end and is
            ' dropped, and the fields already read keep their new values.
            On Error GoTo L0
            Dim nFile As String = BasePath & "Preferences.xml"
            ' A missing file leaves every field at its current value.
            If Not My.Computer.FileSystem.FileExists(nFile) Then Exit Sub
            Dim MyNodes As System.Xml.XmlNodeList
            MyNodes = MOD_XML.ReturnXmlNodeList(nFile, "/Preferences")
            For Each xl As XmlNode In MyNodes
                ReadFromXML(xl)
            Next
L0:
        End Sub
        Public Sub WriteToXML(ByRef x As System.Xml.XmlWriter, ByRef ID As String)
            x.WriteStartElement("Preferences")
            ' WriteXMLfile passes "Preferences" as the id, and ReadFromXML does not read this
            ' attribute.
            x.WriteAttributeString("id", ID)
            x.WriteElementString("RegisteredTo", RegistredTo)
            x.WriteElementString("Engineer", Engineer)
            ' Integer fields are converted implicitly to text for WriteElementString.
            x.WriteElementString("ReportedDateFormat", ReportedDateFormat)
            x.WriteElementString("MyPaperKind", MyPaperKind)
            x.WriteEndElement()
        End Sub
        Public Sub ReadFromXML(ByRef xl As System.Xml.XmlNode)
            ' This is reset first so that a file without a MyPaperKind element gives 1 rather than
            ' an older value; the other fields keep their values when their element is absent.
            MyPaperKind = 1
            For Each x1 As XmlNode In xl.ChildNodes
                Select Case x1.LocalName
                    Case "RegisteredTo"
                        RegistredTo = x1.InnerText
                    Case "Engineer"
                        Engineer = x1.InnerText
                    Case "ReportedDateFormat"
                        ' InnerText is converted implicitly to Integer, and non-numeric text
                        ' raises an error.
                        ReportedDateFormat = x1.InnerText
                    Case "MyPaperKind"
                        MyPaperKind = x1.InnerText
                End Select
            Next
        End Sub
        Public Function ReturnFormattedDate(ByRef aDate As String) As String
            Dim Items() As String
            ' Day-first mode swaps the first two slash-separated parts, so "03/25/2014" becomes
            ' "25/03/2014"; the text needs at least three parts or Items(2) fails.
            If ReportedDateFormat = 1 Then
                Items = aDate.Split("/")
                Return Items(1) & "/" & Items(0) & "/" & Items(2)
            Else
                Return aDate
            End If
        End Function
        Public Function ReturnFormattedDateString(ByRef myDate As System.DateTime) As String
            Dim aDate As String
            If ReportedDateFormat = 1 Then
                ' Parts are not zero-padded, so 5 March 2014 at 09:07 gives "5/3/2014 9:7". The
                ' other mode uses DateTime.ToString with the current culture.
                aDate = myDate.Day & "/" & myDate.Month & "/" & myDate.Year & " " & myDate.Hour & ":" & myDate.Minute
            Else
                aDate = myDate.ToString
            End If
            Return aDate
        End Function
        Public Function ReturnFormattedDateString(ByRef myDate As System.DateTime, ByVal ShowOnlyBasic As Boolean) As String
            Dim aDate As String
            If ReportedDateFormat = 1 Then
                aDate = myDate.Day & "/" & myDate.Month & "/" & myDate.Year
            Else
                ' Any value other than 1 gives month-first order here.
                aDate = myDate.Month & "/" & myDate.Day & "/" & myDate.Year
            End If
            ' When ShowOnlyBasic is True the time is left off; otherwise an unpadded " H:m" is
            ' appended.
            If Not ShowOnlyBasic Then aDate = aDate & " " & myDate.Hour & ":" & myDate.Minute

            Return aDate
        End Function

        Public Function GetDataBaseDir(ByRef s As Saite) As String
            ' The result ends in a backslash, ready for file names to be appended.
            Return DataPath & s.Id & "\DATABASES\"
        End Function

        Public Function ReturnDateFormat() As String
            Select Case ReportedDateFormat
                Case 0
                    Return "US (MM / DD / YYYY)"
                Case 1
                    Return "EU (DD / MM / YYYY)"
            End Select
            ' Values other than 0 and 1 give a single space.
            Return " "
        End Function
    End Class
#End Region

End Module
End Namespace
