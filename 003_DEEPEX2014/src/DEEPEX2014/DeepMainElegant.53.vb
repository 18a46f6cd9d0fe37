' Lets the user pick a license mode, shows a review of the current stage's calculation input, and
' rebuilds the project tree on the main form. The license mode is saved as a single integer line
' in DXmode.TXT under the documents temporary folder, and it drives DXremote.LicenseMode and
' PerformNetworkCheck. The other handlers read Project3D and nDesignSection for the design section
' that is currently selected.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Net.Http
Imports DeepEx2014.MOD_3D_Project
Imports DeepEx2014.MOD_ExternalData
Imports DeepExLinkCsharp
Imports DeepEx2014.MOD_Viewer
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports netDxf.Entities
Imports DeepEx2014.MOD_DesignSections
Imports DeepEx2014.MOD_Parameters
Imports DeepEx2014.MOD_General_Data
Imports DeepEx2014.MOD_XmlResults
Imports DeepEx2014.MOD_DeepPFC
Imports System.Text.Json

Imports System.Security.Cryptography
Imports MathNet.Numerics
Imports System.Net.Sockets
Imports System.Text.Json.Serialization
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.Serialization

Imports Microsoft.VisualBasic.Logging
Imports System.Windows.Forms.VisualStyles
Imports DevExpress.Utils.Serializing
Imports OpenTK.Graphics
Imports DeepEx2014.MOD_DeepEXcloud
Imports System.Net.Http.Headers
Imports DeepEx2014.Reports
Imports System.Reflection.Emit
Imports DeepEx2014.MOD_GlobalVariables
Imports System.IO



Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' When OptLaunchFRM is False and the file exists, the saved mode is used silently. Otherwise a
    ''' dialog asks for the mode, and a confirmed answer is written back to the file.
    ''' </summary>
    Private Sub GetCheckLicMode(ByVal OptLaunchFRM As Boolean)
        Dim DOCUMENTS_FOLDER As String
        DOCUMENTS_FOLDER = GetDeepEXDocumentsFolder()

        Dim licensefolder = DOCUMENTS_FOLDER & "\" & ModMain.TemporaryFilesDirectory

        ' The file name is appended directly, so TemporaryFilesDirectory must already end with a
        ' path separator.
        Dim filename As String = licensefolder & "DXmode.TXT"
        Dim iFile As Integer = 99
        Dim licMode As Integer
        If Not OptLaunchFRM AndAlso My.Computer.FileSystem.FileExists(filename) Then                     'and that the license file exists
            ' Closing file number 99 first means FileOpen does not fail if that number was left
            ' open earlier.
            FileClose(iFile)
            FileOpen(iFile, filename, OpenMode.Input)
            Dim readstr As String = LineInput(iFile)
            ' CInt throws on a blank or non-numeric line, and the exception goes to the caller.
            licMode = CInt(readstr)
            DXremote.LicenseMode = licMode
            FileClose(iFile)

        Else

            ' The stored value is loaded first so the dialog opens with the previous choice
            ' preselected.
            If My.Computer.FileSystem.FileExists(filename) Then                     'and that the license file exists
                FileClose(iFile)
                FileOpen(iFile, filename, OpenMode.Input)
                Dim readstr As String = LineInput(iFile)
                licMode = CInt(readstr)
                DXremote.LicenseMode = licMode
                FileClose(iFile)

            End If
            Dim frm = New FRM_LicenseMethod(DXremote.LicenseMode)
            Dim retpressed = frm.GetVals
            If retpressed Then
                DXremote.LicenseMode = frm.val
                ' OpenMode.Output replaces the file, so only the newly chosen value is kept.
                ' Cancelling leaves the file unchanged.
                FileOpen(iFile, filename, OpenMode.Output)
                PrintLine(iFile, frm.val)
                FileClose(iFile)
            End If
        End If
        ' A mode other than 2 leaves PerformNetworkCheck as it was and never resets it to False.
        If DXremote.LicenseMode = 2 Then PerformNetworkCheck = True

    End Sub




    Private Sub BTN_StageCalculations_Click(sender As Object, e As EventArgs) Handles BTN_StageCalculations.Click
        Dim i As Integer = nDesignSection
        ' The section is uncalculated until its stages have XML results, so the review is skipped.
        If Not Project3D.DesignSections(i).IsCalculated Then
            Return
        End If
        'At this point, the input analyses is available for inspection, so review that first
        Try
            Dim xmlDir = XMLcalcDirectory, XmlFilename = "calc.html"
            ' Only the XML of the stage at StageCur is passed, together with the fixed calc.html
            ' name inside XMLcalcDirectory.
            Dim frm = New FRM_XMLcalcReview(nDesignSection, Project3D.DesignSections(i).Stages(Project3D.DesignSections(i).StageCur).MyXML, xmlDir, XmlFilename)
        Catch ex As Exception
            Dim msg As String = ex.ToString
            ' The full exception text, including the stack trace, is shown under a localized
            ' caption.
            MsgBox(msg, MsgBoxStyle.OkOnly, Reports.lstr(5230))
        End Try


    End Sub


    Private Sub TOG_UseSimpleSpan_PressedChanged(sender As Object, e As EventArgs)

    End Sub
    Public Sub Update_TreeALL(ByRef TR As TreeView, UpdateALL As Boolean, updateItem1 As Integer, ByRef ExpandItem1 As Boolean)

        ' Any error while rebuilding the tree is shown to the user, except in silent runs.
        Try
            ' Every Project3D collection is passed together so Update_GenTree can rebuild each
            ' branch of the tree. UpdateALL, updateItem1 and ExpandItem1 are passed through
            ' unchanged.
            Update_GenTree(TR, Project3D.DesignSections, Project3D.Soils, Project3D.Borings, Project3D.Buildings, Project3D.Footings,
    Project3D.Tiebacks, Project3D.Struts, Project3D.Slabs, UpdateALL, updateItem1, ExpandItem1, Project3D)
        Catch ex As Exception
            If Not RunInSilentMode Then MsgBox(ex.Message, MsgBoxStyle.OkOnly, MyProgName)
        End Try

    End Sub


End Class
End Namespace
