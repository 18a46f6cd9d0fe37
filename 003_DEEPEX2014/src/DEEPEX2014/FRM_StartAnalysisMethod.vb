' Dialog for choosing one of three analysis options, exchanged with callers as codes 900, 901 or
' 902 through a ByRef integer. That constructor shows the form modally and, only after OK, returns
' the chosen code and stores the CHK_LEM_FIXED state in a global flag and a marker file. The other
' constructor just localizes the form and adds its controls to an XML document.
Namespace DEEPEX2014
Public Class FRM_StartAnalysisMethod
    Public GetVals As Boolean
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    Sub New(ByRef MyVal As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        If MyVal = 902 Then Me.RB_COMB.Checked = True
        If MyVal = 900 Then Me.RB_LEM.Checked = True
        If MyVal = 901 Then Me.RB_NL.Checked = True
        Me.ShowDialog()
        ' Without OK, GetVals stays False and nothing changes.
        If GetVals Then
            If RB_COMB.Checked Then MyVal = 902
            If RB_LEM.Checked Then MyVal = 900
            If RB_NL.Checked Then MyVal = 901
            VersionIsLimitedToLEMfixed = CHK_LEM_FIXED.Checked
            ' The marker file exists only while the fixed option is checked.
            Dim sFile As String = GetDeepEXDocumentsFolder() + "\" + TemporaryFilesDirectory + "LEMVERSIONONLY.TXT"
            If CHK_LEM_FIXED.Checked Then
                FileSystem.FileOpen(109, sFile, OpenMode.Output)
                FileSystem.WriteLine(109, "LEMANALYSISONLY")
                FileSystem.FileClose(109)
            Else
                If My.Computer.FileSystem.FileExists(sFile) Then
                    My.Computer.FileSystem.DeleteFile(sFile)
                End If
            End If

        End If
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        GetVals = True
        ' Hide ends ShowDialog so the constructor can still read the controls.
        Me.Hide()
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        RB_LEM.Checked = True
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        RB_NL.Checked = True
    End Sub
    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        RB_COMB.Checked = True
    End Sub
End Class
End Namespace
