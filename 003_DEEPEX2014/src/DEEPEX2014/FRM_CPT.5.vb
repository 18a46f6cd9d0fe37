' Imports CPT logs into the form's list and recomputes their properties. Each import button sets
' the file filter and opens one shared dialog. Its FileOk handler reads the chosen file through
' one VB file number and picks the importer from the file extension. It adds the log to both MyCPT
' and the list box, so list positions and collection indices stay matched.
Imports DEEPEX2014
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Public Class FRM_CPT
    Inherits System.Windows.Forms.Form

    Private Sub BTN_ImportGreg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ImportGreg.Click

        ' The filter only limits what the dialog shows; the importer is chosen later from the file
        ' name's extension.
        OpenFileCPT.Filter = "Greg drilling (*.cor)|*.cor"
        OpenFileCPT.ShowDialog()

    End Sub


    Private Sub BTN_ACS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ImportACS.Click

        OpenFileCPT.Filter = "ASC CPT file (*.ASC)|*.ASC"
        OpenFileCPT.ShowDialog()

    End Sub

    Private Sub BTN_GEF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ImportGEF.Click

        OpenFileCPT.Filter = "GEF CPT file (*.GEF)|*.GEF"
        OpenFileCPT.ShowDialog()

    End Sub


    Private Sub OpenfileCPT_Ok(ByVal sender As Object, ByVal e As CancelEventArgs) Handles OpenFileCPT.FileOk

        ' i doubles as a success flag: it stays -1 after a failed import so nothing is added.
        Dim i As Integer = -1

        ' Count before adding is the index the new log will get; with two logs already loaded, i
        ' is 2 and the name becomes "CPT 3".
        i = MyCPT.Count

        Dim cpt As New CPTlog(Project3D.GeneralInfo.UnitSystem)

        Try
            FileOpen(119, OpenFileCPT.FileName, OpenMode.Input)
            If OpenFileCPT.FileName.ToUpper.EndsWith("COR") Then
                cpt.ImportGregDrillingRecord(119, Project3D.GeneralInfo)
                cpt.Name = "CPT " & i + 1
            ElseIf OpenFileCPT.FileName.ToUpper.EndsWith("ASC") Then
                cpt.ImportAcsDrillingRecord(119, Project3D.GeneralInfo)
            ElseIf OpenFileCPT.FileName.ToUpper.EndsWith("GEF") Then
                cpt.ImportGEFDrillingRecord(119, Project3D.GeneralInfo)
                cpt.Name = "CPT " & i + 1
            Else
                ' Any extension other than COR, ASC or GEF, including files picked through the
                ' tab-delimited filter, is read as a general tab file.
                cpt.ImportGeneralTab(119, Project3D.GeneralInfo)
                cpt.Name = "CPT " & i + 1
            End If
            i = MyCPT.Count
            FileClose(119)
            i = MyCPT.Count
        Catch ex As Exception
            i = -1
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error importing CPT file")
        Finally
            ' Closing here frees file number 119 when an importer throws, so the next import can
            ' open it again.
            FileClose(119)
        End Try

        If i >= 0 Then
            MyCPT.Add(cpt)
            LST_CPT.Items.Add(cpt.Name)
            ' Selecting i works because the log was just appended at position i in both the list
            ' box and MyCPT.
            LST_CPT.SelectedIndex = i
            EnableCPTforms(True)
            UpdateCPTform(MyCPT(i))
            UpdateGrids(MyCPT(i))
        End If

    End Sub

    Private Sub BTN_ImportTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ImportTab.Click
        OpenFileCPT.Filter = "Tab delimited files (*.*)|*.*"
        OpenFileCPT.ShowDialog()
    End Sub

    Private Sub BTN_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Ok.Click
        Me.Hide()
    End Sub

    Private Sub BTN_ProcessCPT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ProcessCPT.Click

        Dim index As Integer = LST_CPT.SelectedIndex

        Try
            If index >= 0 Then
                ' Uses the Water.g value of the first stage of the first design section.
                MyCPT(index).ProcessProperties(Project3D.GeneralInfo, Project3D.DesignSections(0).Staging(0).Water.g)
                UpdateCPTform(MyCPT(index))
            End If
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Error processing CPT properties")
        End Try

    End Sub

    Public Sub Form_loading(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This flag is set while the form is loaded and cleared again when the form is hidden.
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class

End Namespace
