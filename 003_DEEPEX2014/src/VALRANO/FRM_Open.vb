Imports System.Xml
Imports DEEPEX2014.MOD_InclinoViewer

Namespace DEEPEX2014
Public Class FRM_Open
    Inherits System.Windows.Forms.Form
    Public GetVals As Boolean
    Public SelectedFolder As String

    Private tempSite As Saite
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        'We init form Locale here
        InitFormLocale()
        Dim cFrm As Form = Me
        MOD_Localization.AddControlFormToXml(cFrm, xDoc, node)
    End Sub
    Private Sub InitFormLocale()
        Dim cFrm As Form = Me
        MOD_Localization.InitFormLocale(cFrm)

    End Sub


    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        'We init form Locale here
        InitFormLocale()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        tempSite = New Saite
        UpdateProjectList()
        ' Modal: GetVals and SelectedFolder can be read once New returns. The XmlDocument
        ' constructor neither fills nor shows the list.
        Me.ShowDialog()
    End Sub

    Private Sub UpdateProjectList()
        Dim antD() As String = IO.Directory.GetDirectories(MySite.myPrefs.DataPath)
        For Each d As String In antD
            Dim antD1() As String = IO.Directory.GetDirectories(d)
            Dim hasconf As Boolean = False
            ' Only folders holding conf.xml are listed, since selecting one reads that file.
            If IO.File.Exists(d + "\conf.xml") Then
                hasconf = True
            End If
            If hasconf = True Then
                Dim res() As String = d.Split("\"c, "/"c)
                ' The listed text is the last path segment ("\" or "/" apart, as the system lists
                ' folders). The selection handler rebuilds the
                ' path as DataPath + name, e.g. C:\Data\ + P1 gives C:\Data\P1\conf.xml, so
                ' DataPath needs a trailing backslash.
                Dim name As String = res(res.Length - 1)
                If antD1.Length = 0 Then

                End If
                Me.LST_DIR.Items.Add(name, 0)
            End If
        Next
    End Sub

    Private Sub LST_DIR_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_DIR.SelectedIndexChanged
        ' Deselecting also fires this event. The empty SelectedIndices then makes ic(0) throw and
        ' jump here, leaving TXT_Info blank and SelectedFolder cleared.
        On Error GoTo finishere

        Dim s As String
        Dim ic As ListView.SelectedIndexCollection = LST_DIR.SelectedIndices
        Me.TXT_Info.Text = " "
        SelectedFolder = Nothing
        Dim anti As Integer = CInt(ic(0).ToString)
        s = LST_DIR.Items.Item(anti).Text
        If s <> "" Then
            Dim tempsitFile2 As String = MySite.myPrefs.DataPath + s
            Dim xN As XmlNodeList = MOD_XML.ReturnXmlNodeList(tempsitFile2 + "\" + "conf.xml", "/site")
            tempSite.ReadFromXML(xN)
            SelectedFolder = s
            s = "Name: " + tempSite.Name + vbNewLine
            s = s + "State: " + tempSite.State + vbNewLine
            s = s + "Description: " + tempSite.Desc + vbNewLine
            Me.TXT_Info.Text = s
        End If
finishere:
    End Sub
    Private Sub LST_DIR_SelectedItemChanged(sender As Object, e As ItemCheckedEventArgs) Handles LST_DIR.ItemChecked
        On Error GoTo finishere

        Dim s As String
        Dim ic As ListView.SelectedIndexCollection = LST_DIR.SelectedIndices
        Me.TXT_Info.Text = " "
        s = ""
        If s <> "" Then
            Dim tempsitFile2 As String = MySite.myPrefs.DataPath + s
            Dim xN As XmlNodeList = MOD_XML.ReturnXmlNodeList(tempsitFile2 + "\" + "conf.xml", "/site")
            tempSite.ReadFromXML(xN)
            s = "Name: " + tempSite.Name + vbNewLine
            s = s + "State: " + tempSite.State + vbNewLine
            Me.TXT_Info.Text = s
        End If
finishere:
    End Sub

    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        ' GetVals stays False on Cancel or close, and when no folder is selected or the selected
        ' one failed to read.
        Me.GetVals = Not String.IsNullOrEmpty(Me.SelectedFolder)
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
