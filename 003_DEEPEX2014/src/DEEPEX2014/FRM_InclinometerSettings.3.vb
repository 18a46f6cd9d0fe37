' Event handlers of the inclinometer settings form that adapt it to the chosen instrument brand
' and fill derived fields. Picking a brand shows or hides brand-specific panels. For Geokon and
' Sisgeo it also offers to reset the probe constant to 20000, which the probe menu can set from
' its items' Tag as well. Other handlers derive custom top and bottom elevations and toggle option
' panels. One imports a Slope Indicator Access database: the chosen file is copied into the site's
' DATABASES folder, and the user picks one inclinometer whose name and database pointer fill the
' form.
Namespace DEEPEX2014
Partial Public Class FRM_InclinometerSettings
    Inherits System.Windows.Forms.Form

    Private Sub CBX_Brand_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles CBX_Brand.SelectionChangeCommitted

        ' Fires only when the user commits a choice, unlike SelectedIndexChanged. The Geokon test
        ' is an exact, case-sensitive match, while Sisgeo matches any text starting with SISGEO in
        ' any case.
        If sender.text = "Geokon" Or sender.text.ToUpper.StartsWith("SISGEO") Then
            Dim P As Double
            ' If the text does not parse, P stays 0 and the user is prompted just as for any value
            ' other than 20000.
            Double.TryParse(TXT_ProbeConstant.Text, P)

            'not used for Slope Indicator and Digitilt
            If P <> 20000 Then



                ' The message is assembled from localized strings around the brand name, and
                ' lstr(418) supplies the caption.
                Dim ss As String =
                    Reports.lstr(460) & sender.text &
                    Reports.lstr(461)

                If MsgBox(ss, MsgBoxStyle.YesNo, Reports.lstr(418)) = MsgBoxResult.Yes Then
                    TXT_ProbeConstant.Text = "20000"
                End If
            End If

        End If

    End Sub

    Private Sub Geokon20000ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Geokon20000ToolStripMenuItem.Click, Geosense20000ToolStripMenuItem.Click, Sisgeo20000ToolStripMenuItem.Click
        ' The Geokon, Geosense and Sisgeo menu items share this handler, and each item's Tag holds
        ' the constant it writes.
        TXT_ProbeConstant.Text = sender.tag
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim P As New Drawing.Point
        ' Opens the probe menu beside the button's right edge, aligned with its top, using the
        ' button's position within its parent.
        P.X = Button1.Left + Button1.Width
        P.Y = Button1.Top
        CNTM_Probe.Show(Me, P)
    End Sub

    ''' <summary>
    ''' Runs on any index change, including ones made in code, so the panels follow the brand when
    ''' settings are loaded too. The first three tests ignore case; the DigitTilt test is
    ''' case-sensitive.
    ''' </summary>
    Private Sub CBX_Brand_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_Brand.SelectedIndexChanged
        If CBX_Brand.Text.ToUpper.StartsWith("SISGEO") Then
            PAN_SISGEO_SEQ.Visible = True
            PAN_SISGEO_DIR.Visible = True
        Else
            PAN_SISGEO_SEQ.Visible = False
            PAN_SISGEO_DIR.Visible = False
        End If
        If CBX_Brand.Text.ToUpper.StartsWith("GEOKON") Then
            PAN_DATE_FORMAT.Visible = True
        Else
            PAN_DATE_FORMAT.Visible = False
        End If

        If CBX_Brand.Text.ToUpper.StartsWith("SLOPE INDICATOR") Then
            PAN_DATABASE.Visible = True
        Else
            PAN_DATABASE.Visible = False
        End If
        If CBX_Brand.Text.StartsWith("DigitTilt .dux files") Then
            CBX_DUX_FORMAT.Visible = True
        Else
            CBX_DUX_FORMAT.Visible = False
        End If
    End Sub


    Private Sub CHK_ShowDecribe_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_ShowDecribe.CheckedChanged
        PAN_NOTE.Visible = CHK_ShowDecribe.Checked
    End Sub


    Private Sub CHK_UseCustomElev_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UseCustomElev.CheckedChanged
        PAN_CustomELEV.Visible = CHK_UseCustomElev.Checked
    End Sub

    Private Sub BTN_GETELS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_GETELS.Click
        On Error Resume Next
        TXT_CustomTopEL.Text = TBX_Zpos.Text
        Dim Top As Double
        Dim Depth As Double
        ' Top is copied before parsing, so if either box fails to parse the top elevation is still
        ' filled and the bottom one keeps its old value. Example: Zpos 100 and depth 30 give a
        ' bottom of 70.
        If Not Double.TryParse(TBX_Zpos.Text, Top) OrElse Not Double.TryParse(TBX_InstDepth.Text, Depth) Then Exit Sub
        TXT_CustomBottomEL.Text = Top - Depth
    End Sub

    Private Sub CHK_ConnectedToDatabase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_ConnectedToDatabase.CheckedChanged
        PAN_DB2.Visible = CHK_ConnectedToDatabase.Checked
        CHK_ABS_DATABASE.Visible = CHK_ConnectedToDatabase.Checked
    End Sub

    Private Sub BTN_DB_SELECT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DB_SELECT.Click
        ' The chosen file is handled in OpenDB_Ok.
        OpenDB.Filter = "Access files (*.mdb)|*.mdb"
        OpenDB.ShowDialog()
    End Sub

    Private Sub OpenDB_Ok(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenDB.FileOk
        Dim DBs As String = MySite.myPrefs.DataPath & MySite.Id & "\DATABASES\"
        Dim SelFile As String = OpenDB.FileName
        ' Takes the text after the last backslash. For "C:\a\b.mdb" the last backslash is at 4,
        ' giving Substring(5, 5) = "b.mdb".
        Dim DBFileName As String = SelFile.Substring(SelFile.LastIndexOf("\") + 1, SelFile.Length - SelFile.LastIndexOf("\") - 1)

        'used for defining the init database when new project is started
        InitDatabaseFileLoc = SelFile

        ' Work is done on a copy in the site's DATABASES folder. When the selected file already is
        ' that copy (compared ignoring case), the delete and copy are skipped, because deleting
        ' would remove the source itself.
        Dim DBCopy As String = DBs & DBFileName
        If Not String.Equals(SelFile, DBCopy, StringComparison.OrdinalIgnoreCase) Then
            If My.Computer.FileSystem.FileExists(DBCopy) Then
                My.Computer.FileSystem.DeleteFile(DBCopy)
            End If
            My.Computer.FileSystem.CopyFile(SelFile, DBCopy)
        End If
        'display the original DB file name to the user
        TXT_DataBaseName.Text = DBFileName

        Dim ll As New List(Of Integer)
        Dim ss As New List(Of String)

        ' ll is filled with database pointers aligned with the returned names, so one picked index
        ' selects both.
        ss = SlopeIndicator.GetListOfInclinometers(ll, DBCopy)

        If ss.Count > 0 Then
            Dim s As New FRM_ListSelect(ss, "", -1)
            ' A negative SelectIndx means nothing was picked, and both fields keep their old
            ' values.
            If s.SelectIndx >= 0 Then
                TBX_InstName.Text = ss.Item(s.SelectIndx)
                TXT_DB_POINTER.Text = ll.Item(s.SelectIndx)
            End If
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_WarningLevels.Click
        ' Passes WR and whether custom warning levels are enabled.
        Dim F As New FRM_WarningLevels(WR, CHK_UseCustomWarning.Checked)
    End Sub

    Private Sub CHK_UseCustomWarning_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UseCustomWarning.CheckedChanged
        BTN_WarningLevels.Visible = CHK_UseCustomWarning.Checked
    End Sub

End Class
End Namespace
