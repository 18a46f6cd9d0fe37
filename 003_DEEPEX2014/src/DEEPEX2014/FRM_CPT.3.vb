' Turns the CPT record selected in LST_CPT into soil types and a boring for the project, and
' checks numeric entry in the DGR grid. Export confirms with the user, copies the boring of the
' current design section, lets CPTprofiler fill that copy, then either appends it as a new boring
' or writes it back over the original.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_CPTprofiler
Imports DEEPEX2014.MOD_ImportCPT
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MODsoils

Namespace DEEPEX2014
Partial Public Class FRM_CPT
    Inherits System.Windows.Forms.Form

    Private Sub ExportSingleCPTlog(sender As Object)
        Dim iSelected As Integer
        Dim doReset As Boolean = False
        If CHB2.Checked = True Then doReset = True
        Dim msg As String

        Dim RefEl As Double
        Dim tagvalue As Double
        Try
            tagvalue = sender.tag
        Catch ex As Exception
            tagvalue = 0.0
        End Try
        Dim IsFirstInterpretation As Boolean
        ' Only the BTN_Export_To_SoilsMinusSTD button sets this flag, which is passed on to
        ' SetSoilTypesAndBoring.
        If sender.name = BTN_Export_To_SoilsMinusSTD.Name Then IsFirstInterpretation = True
        Try
            iSelected = LST_CPT.SelectedIndex
            Dim ImportClass As New ImportCPT
            msg = " This will import Soils and Borings into the model database." & vbNewLine & "Do you want to continue?"
            Dim DS As MOD_DesignSectionClass.DesignSection = Project3D.DesignSections(0)
            Dim iG As Integer = 0
            ' The G value comes from the first Water entry of design section 0, whichever design
            ' section supplies the boring.
            Dim G As Double = DS.Water(iG).g
            If MsgBox(msg, MsgBoxStyle.YesNo, "Warning") = MsgBoxResult.Yes Then
                If CHB1.Checked Then
                    ' A non-numeric reference elevation makes CDbl throw, which the outer handler
                    ' reports before anything is imported.
                    RefEl = CDbl(TXT_ElRef.Text)
                Else : RefEl = 0.0
                End If
                Dim iDesignSectionBoring = Project3D.DesignSections(nDesignSection).BoringIndex
                Dim p As New CPTprofiler
                p.RANGE_PERCENT = CDbl(TXT_RANGE_PERCENT.Text)
                Dim inputValue As String = "Would you like to add a new borehole for the imported properties?"
                ' Working on a copy leaves the stored boring untouched until the user chooses
                ' between a new borehole and overwriting.
                Dim copiedBoring As New Boring(False, False)
                Project3D.Borings(iDesignSectionBoring).CopyTo(copiedBoring, False, True)
                p.SetSoilTypesAndBoring(RefEl, Project3D.Soils, MyCPT(LST_CPT.SelectedIndex), copiedBoring, G, Project3D.GeneralInfo, CHK_ResetSoils.Checked, IsFirstInterpretation)
                If MsgBox(inputValue, MsgBoxStyle.YesNo, "Geobase.io: Create new borehole?") = MsgBoxResult.Yes Then
                    Project3D.Borings.Add(copiedBoring)
                    ' The new boring is last in the list and is named from the count, so a fourth
                    ' boring becomes "B-4".
                    iDesignSectionBoring = Project3D.Borings.Count - 1
                    Project3D.Borings(iDesignSectionBoring).Name = "B-" & Project3D.Borings.Count
                Else
                    copiedBoring.CopyTo(Project3D.Borings(iDesignSectionBoring), False, True)
                End If
                MsgBox("Borings imported", vbOKOnly, "Geobase: CPT interpretation complete")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "Warning")
        End Try
    End Sub

    Private Sub DGR_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGR.CellValidating
        Dim MAX, VALUE As Double
        VALUE = 0.0
        MAX = 0.0
        Dim iCol As Integer = e.ColumnIndex
        Dim iRow As Integer = e.RowIndex
        Try
            ' Text that CDbl cannot convert cancels the edit, which keeps the user in the cell,
            ' and shows the conversion message on the grid's error provider.
            VALUE = CDbl(e.FormattedValue.ToString)
            ErrorProvider1.SetError(sender, "")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
        Try
            If VALUE > MAX Then
            Else
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

End Class
End Namespace
