' Loads one XML language file and answers string lookups from it. initializeStrings must run
' first: it builds the file path from ParentDirectory, localFolder, the current language name and
' endingFileName, then keeps the ReportStrings node in strings. lstr reads a child of that node
' and sstr reads a child of sectionsStrings. Every lookup returns an empty string when the node or
' element is missing, or on any other exception.
Imports System.Xml

Namespace DEEPEX2014
Module MOD_SiteMasterLangStrings

    ''' <summary>
    ''' Shared instance used for site master report strings; it reads files named like "&lt;language
    ''' name&gt;Report.xml" inside the LanguageSiteMaster folder.
    ''' </summary>
    Public SiteMasterLangFile As New ProgramLangStrings() With {.endingFileName = "Report", .localFolder = "LanguageSiteMaster"}

    Public Class ProgramLangStrings
        Public strings As XmlNode = Nothing
        Public sectionsStrings As XmlNode = Nothing
        Public endingFileName As String
        Public localFolder As String

        Public Function lstr(ByRef id As String) As String
            Try
                Return strings.SelectSingleNode(id).InnerText
            Catch ex As Exception
                Return ""
            End Try
        End Function

        Public Function lstr(ByRef id As Integer) As String
            Try
                ' An integer id is turned into an element name, so id 5 reads the inner text of
                ' element "Str5".
                Return strings.SelectSingleNode("Str" & id).InnerText
            Catch ex As Exception
                Return ""
            End Try
        End Function

        Public Function sstr(ByRef id As Integer) As String
            Try
                Return sectionsStrings.SelectSingleNode("Sec" & id).InnerText
            Catch ex As Exception
                Return ""
            End Try
        End Function

        Public Sub initializeStrings()
            Dim folder As String = ParentDirectory
            ' Adds a trailing backslash only when it is missing, so the folder always joins
            ' cleanly with localFolder.
            If Not folder.EndsWith("\") Then folder &= "\"
            Dim doc As New XmlDataDocument
            Dim langFile As String = folder & localFolder & "\" & CurrentLanguage.name & endingFileName & ".xml"
            Using reader As New IO.StreamReader(langFile, Text.Encoding.Default)
                doc.Load(reader)
            End Using
            ' Throws NullReferenceException when the file has no Language root element.
            strings = doc.SelectSingleNode("Language").SelectSingleNode("ReportStrings")
        End Sub
    End Class

End Module

End Namespace
