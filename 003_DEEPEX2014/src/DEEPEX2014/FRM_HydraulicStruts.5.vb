' Edits a list of hydraulic struts held in MyST1, where LST_Struts's selected index picks the
' strut that nearly every handler reads and writes. A pipe designation typed by the user, or an
' HSS picked from the database, fills the strut's steel beam properties, converts units, derives
' Fmax and Fall and refreshes the form through UpdateStrutForm. Grid handlers keep the left and
' right transition lists and the capacity profile list aligned with DGV_L, DGV_R and DGV_CAP rows
' by index, open editor forms for single entries and redraw capacity curves on CVP. OK sets
' GetVals, after a confirmation when results already exist, and both OK and Cancel only hide the
' form.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DeepEx2
Imports DeepEx2.MOD_Struts
Imports DeepEx2.MOD_HydraulicStruts
Imports Newtonsoft.Json

Namespace DEEPEX2014
Partial Public Class FRM_HydraulicStruts
    Inherits System.Windows.Forms.Form

#Region "read strut section"
    ''' <summary>
    ''' Reads the outside diameter from the text after a "PM", "PP" or "CHS" prefix up to "X", and
    ''' the wall thickness from after the "X" up to the line end. A failed number parse, a wall
    ''' thicker than half the diameter or an unknown prefix jumps to L2, which stores only the typed
    ''' designation and leaves the beam properties untouched.
    ''' </summary>
    Private Sub PipeSectionEnter(ByVal PipeDesignation As String)

        Dim sect As String
        sect = PipeDesignation.ToUpper
        ' The appended CR LF gives GetTextToChar a stop character for the thickness. It also means
        ' sect always has at least two characters, so sect(0) and sect(1) stay in range even for
        ' an empty designation.
        sect = sect.TrimEnd(" ") & Chr(13) & Chr(10)
        Dim sectt As String
        Dim D, tP As Double
        Dim i1, i2, l As Integer

        ' l is measured before any parenthesized text is removed, and it is passed as the scan
        ' limit below.
        l = sect.Length
        ' The prefix is taken before the parenthesized text is removed, so it comes from the start
        ' of the typed designation.
        sectt = sect(0) & sect(1)
        If sect.Contains(")") Then
            i1 = sect.IndexOf("(")
            i2 = sect.IndexOf(")")
            ' Removes the parentheses, their contents and the one character before "(". For "PM
            ' 10X0.5 (ABC)", i1 = 10 and i2 = 14, so 6 characters are removed from index 9, which
            ' leaves "PM 10X0.5" plus CR LF.
            If i1 > 0 AndAlso i2 > i1 Then sect = sect.Remove(i1 - 1, (i2 - i1 + 2))

        End If

        If StrComp(sectt, "PM", CompareMethod.Text) = 0 Or sect.StartsWith("CHS") Then 'welded pipe
            i1 = 2
            ' Parsing starts right after the prefix: index 2 for "PM" and index 3 for "CHS".
            If sect.StartsWith("CHS") = True Then i1 = 3
            sectt = GetTextToChar(sect, i1, l, "X", True)
            Try
                D = CDbl(sectt)
            Catch
                GoTo L2
            End Try
            ' Skips the diameter text and the "X" so the thickness is read from the next
            ' character.
            i1 = i1 + sectt.Length + 1
            sectt = GetTextToChar(sect, i1, l, vbCrLf, True)
            Try
                tP = CDbl(sectt)
            Catch
                GoTo L2
            End Try
            If tP > D / 2 Then GoTo L2
            ' For design-section unit system 1, both values are divided by 25.4, so D = 254
            ' becomes 10. Other systems divide by 10 and scale by the ratio of UnitConvert(1).Dx
            ' to the project unit's Dx.
            If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem = 1 Then
                D = D / 25.4
                tP = tP / 25.4
            Else
                D = D / 10 * UnitConvert(1).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
                tP = tP / 10 * UnitConvert(1).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
            End If

        ElseIf StrComp(sectt, "PP", CompareMethod.Text) = 0 Then ' pipe pile
            ' A pipe pile is parsed the same way. It is converted only for unit systems 2 and
            ' above, using UnitConvert(0); system 1 keeps the numbers as typed.
            i1 = 2
            sectt = GetTextToChar(sect, i1, l, "X", True)
            Try
                D = CDbl(sectt)
            Catch
                GoTo L2
            End Try
            i1 = i1 + sectt.Length + 1
            sectt = GetTextToChar(sect, i1, l, vbCrLf, True)
            Try
                tP = CDbl(sectt)
            Catch
                GoTo L2
            End Try
            If tP > D / 2 Then GoTo L2
            If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem >= 2 Then
                D = D * UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
                tP = tP * UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
            End If
        Else
            GoTo L2

        End If


        ' With no selection (-1), the first strut is edited.
        i1 = LST_Struts.SelectedIndex
        i1 = Math.Max(i1, 0)
        ' A round pipe is symmetric, so the y-axis values copy the x-axis results and tw takes the
        ' wall thickness.
        MyST1(i1).MainStrutSection.BM.Type = BeamType.Pipe
        MyST1(i1).MainStrutSection.BM.IsCustom = False
        MyST1(i1).MainStrutSection.BM.D = D
        MyST1(i1).MainStrutSection.BM.tP = tP
        MyST1(i1).MainStrutSection.BM.tw = tP
        MyST1(i1).MainStrutSection.BM.Ixx = PipeI(D, tP, Project3D.GeneralInfo.RoundIX)
        MyST1(i1).MainStrutSection.BM.Iyy = MyST1(i1).MainStrutSection.BM.Ixx
        MyST1(i1).MainStrutSection.BM.Sxx = PipeSxx(D, tP, Project3D.GeneralInfo.RoundSX)
        MyST1(i1).MainStrutSection.BM.Syy = MyST1(i1).MainStrutSection.BM.Sxx

        MyST1(i1).MainStrutSection.BM.A = PipeA(D, tP, Project3D.GeneralInfo.RoundA)
        MyST1(i1).MainStrutSection.BM.rX = Math.Round(Radius_Gyration(MyST1(i1).MainStrutSection.BM.Ixx, MyST1(i1).MainStrutSection.BM.A), Project3D.GeneralInfo.RoundDX)
        MyST1(i1).MainStrutSection.BM.rY = Math.Round(Radius_Gyration(MyST1(i1).MainStrutSection.BM.Iyy, MyST1(i1).MainStrutSection.BM.A), Project3D.GeneralInfo.RoundDX)
        MyST1(i1).MainStrutSection.BM.Zxx = PipeZ(D, tP, Project3D.GeneralInfo.RoundSX)
        MyST1(i1).MainStrutSection.BM.Zyy = PipeZ(D, tP, Project3D.GeneralInfo.RoundSX)
        MyST1(i1).MainStrutSection.BM.J = PipeJ(D, tP, Project3D.GeneralInfo.RoundIX)
        MyST1(i1).MainStrutSection.BM.Cw = 1
        ' Weight is A / 144 * 490, so A = 14.4 gives W = 49 before any unit scaling.
        MyST1(i1).MainStrutSection.BM.W = MyST1(i1).MainStrutSection.BM.A / 144 * 490

        Dim iUnit As Integer
        Dim ff As Double
        iUnit = Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem
        ' For unit systems 2 and above, W is rescaled first by the area factor and then by the
        ' weight factor between the project and design-section units.
        If iUnit >= 2 Then
            With MyST1(i1).MainStrutSection.BM
                .W = .W * (UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).A / UnitConvert(0).A)
                .W = .W * (UnitConvert(0).W / UnitConvert(Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem - 1).W)
                ff = .W
            End With
        End If
        Dim UNITCONVERT1 As UnitConversion
        ' The converter is built with the same UnitConvert entry on both sides, indexed by the
        ' design-section unit system minus one.
        UNITCONVERT1 = DetermineUnitConvertor(UnitConvert(iUnit - 1), UnitConvert(iUnit - 1))
        Dim EE As Double
        EE = MyST1(i1).MainStrutSection.BM.E
        ' For project unit system 4, the unit change is skipped when W rounds to zero at the
        ' converter's rW digits.
        If Project3D.GeneralInfo.UnitSystem = 4 Then
            If Math.Round(MyST1(i1).MainStrutSection.BM.W, UNITCONVERT1.rW) <> 0 Then
                ModifyUnits_SteelStrut(MyST1(i1).MainStrutSection, UNITCONVERT1, True)
            End If
        Else
            ModifyUnits_SteelStrut(MyST1(i1).MainStrutSection, UNITCONVERT1, True)
        End If


        ' Fmax is 0.9·A·Fy and Fall is 0.6·A·Fy, both times ConvE·ConvAE and rounded to one
        ' decimal. With A = 10, Fy = 36 and both factors 1, this gives 324 and 216.
        MyST1(i1).MainStrutSection.Fmax = Math.Round(0.9 * MyST1(i1).MainStrutSection.BM.A * MyST1(i1).MainStrutSection.BM.Fy * Project3D.DesignSections(nDesignSection).ProjectInfo.ConvE * Project3D.DesignSections(nDesignSection).ProjectInfo.ConvAE, 1)
        MyST1(i1).MainStrutSection.Fall = Math.Round(0.6 * MyST1(i1).MainStrutSection.BM.A * MyST1(i1).MainStrutSection.BM.Fy * Project3D.DesignSections(nDesignSection).ProjectInfo.ConvE * Project3D.DesignSections(nDesignSection).ProjectInfo.ConvAE, 1)
        UpdateStrutForm(MyST1(i1).MainStrutSection)
' Reached both after success and on failure, so the designation text as passed in, not
' upper-cased, always becomes the section name.
L2:

        i1 = LST_Struts.SelectedIndex
        i1 = Math.Max(i1, 0)
        MyST1(i1).MainStrutSection.BM.Section = PipeDesignation


    End Sub
#End Region
    ''' <summary>
    ''' Copies the strut's current E and Fy into a temporary beam before the database lookup so
    ''' those values go along into the lookup, which receives the beam. On success, the beam is
    ''' passed to the strut and both Section and DES get the picked name. Any exception is ignored.
    ''' </summary>
    Private Sub CBX_HSS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SectionsHSS.SelectedValueChanged
        Try
            Dim hssSect As String
            Dim oktoSet As Boolean
            Dim i1 As Integer = LST_Struts.SelectedIndex
            hssSect = CBX_SectionsHSS.SelectedItem
            If i1 < 0 Then Exit Sub
            Dim TEM_BM1 As SteelBeam
            TEM_BM1 = New SteelBeam
            TEM_BM1.E = MyST1(i1).MainStrutSection.BM.E
            TEM_BM1.Fy = MyST1(i1).MainStrutSection.BM.Fy
            oktoSet = HSS_Beam_FromDataBase(hssSect, TEM_BM1, Project3D.DesignSections(0).SizeStandard, Project3D.GeneralInfo.UnitSystem)
            If oktoSet = True Then
                Pass_Beam_To_Strut(TEM_BM1, MyST1(i1).MainStrutSection)
                MyST1(i1).MainStrutSection.BM.Section = hssSect
                MyST1(i1).MainStrutSection.BM.DES = hssSect
                UpdateStrutForm(MyST1(i1).MainStrutSection)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A comma is stripped from the box text and the keystroke is suppressed. Enter stores the
    ''' upper-cased text as the section name, copies it into CBX_Pipe and runs the same database
    ''' lookup, but unlike the selection handler it does not set DES. Other keys change nothing
    ''' here.
    ''' </summary>
    Private Sub CBX_HSS_keypressed(ByVal Sender As Object, ByVal e As KeyPressEventArgs) Handles CBX_SectionsHSS.KeyPress
        Dim hssSect As String
        hssSect = Sender.text
        hssSect = hssSect.ToUpper
        If e.KeyChar = "," Then
            hssSect = hssSect.Replace(",", "")
            Sender.Text = hssSect

            e.Handled = True
            Exit Sub
        ElseIf e.KeyChar = Chr(13) Then
            Dim i1 As Integer = LST_Struts.SelectedIndex
            MyST1(i1).MainStrutSection.BM.Section = hssSect
            CBX_Pipe.Text = hssSect

            Dim oktoSet As Boolean
            Dim TEM_BM1 As SteelBeam
            TEM_BM1 = New SteelBeam
            TEM_BM1.E = MyST1(i1).MainStrutSection.BM.E
            TEM_BM1.Fy = MyST1(i1).MainStrutSection.BM.Fy
            oktoSet = HSS_Beam_FromDataBase(hssSect, TEM_BM1, Project3D.DesignSections(0).SizeStandard, Project3D.GeneralInfo.UnitSystem)
            If oktoSet = True Then
                Pass_Beam_To_Strut(TEM_BM1, MyST1(i1).MainStrutSection)
                UpdateStrutForm(MyST1(i1).MainStrutSection)
            End If
        Else
            hssSect = hssSect
        End If

    End Sub

#Region "Hidraulic unit transition table"
    ''' <summary>
    ''' The hydraulic unit panel and group box are shown only while the box is checked.
    ''' </summary>
    Private Sub CHK_HasHydraulicUnit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_HasHydraulicUnit.CheckedChanged
        PAN_HYD1.Visible = CHK_HasHydraulicUnit.Checked
        GRB_HYD.Visible = CHK_HasHydraulicUnit.Checked
    End Sub
#End Region

#Region "maximum and minimum axial capacity"
    ''' <summary>
    ''' Visibility follows every Checked change, while the flag is stored on the strut only in the
    ''' Click handler below.
    ''' </summary>
    Private Sub CHK_HasRatedStrength_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_HasRatedStrength.CheckedChanged
        PAN_RatedStrength.Visible = CHK_HasRatedStrength.Checked
    End Sub

    Private Sub CHK_HasRatedStrength_Click(sender As Object, e As EventArgs) Handles CHK_HasRatedStrength.Click
        Dim i1 As Integer = LST_Struts.SelectedIndex
        MyST1(i1).HasRatedStrength = CHK_HasRatedStrength.Checked
    End Sub
#End Region
#Region "Load Hydraulic strut FORM"


    ''' <summary>
    ''' Reloads all strut fields into the form; a cleared selection (-1) is ignored.
    ''' </summary>
    Private Sub LST_Struts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LST_Struts.SelectedIndexChanged
        Dim i1 As Integer = LST_Struts.SelectedIndex
        If i1 < 0 Then Exit Sub
        UpdateHYDstrut(MyST1(i1))
    End Sub


    ''' <summary>
    ''' When results exist, asks in English or Italian before resetting them. MsgBox returns 1 for
    ''' OK, which clears the form-level and the current stage's IsCalculated flags. On Cancel
    ''' GetVals is left as it was, but the form still hides.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        Dim msg As String
        Dim MyStyle As Integer

        If IsCalculated = True Then
            msg = "This action will reset project results." & vbCrLf
            msg = msg & "Do you want to proceed?"
            Dim Title As String
            Title = MyProgName & ":  Warning"
            If LangNumber = 1 Then    'ITALIAN
                Title = MyProgName & ":  Avviso"
                msg = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf
                msg = msg & "Si desidera procedere?"

            End If

            MyStyle = MsgBox(msg, MsgBoxStyle.OkCancel, Title)

            If MyStyle = 1 Then
                GetVals = True
                IsCalculated = False
                Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False
            End If
        Else
            GetVals = True
        End If
        Me.Hide()


    End Sub

    ''' <summary>
    ''' Hides the form without setting GetVals.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The name uses the count before the add, so a list of 2 struts gets "Hydraulic strut 2". L1
    ''' gets a matching -1 so it stays parallel to MyST1. Setting SelectedIndex also raises
    ''' SelectedIndexChanged, which reloads the form.
    ''' </summary>
    Private Sub BTNNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_New1.Click
        Dim TMP As HydraulicStrut = New HydraulicStrut(True, Project3D.GeneralInfo, Project3D.Steel, True)
        TMP.Name = "Hydraulic strut " & MyST1.Count
        MyST1.Add(TMP)
        L1.Add(-1)
        LST_Struts.Items.Add(TMP.Name)
        Dim i1 As Integer = MyST1.Count - 1
        LST_Struts.SelectedIndex = i1
        UpdateHYDstrut(MyST1(i1))

    End Sub

    ''' <summary>
    ''' Deletes only when more than one strut exists, so at least one always remains. The same index
    ''' is removed from MyST1, the list box and L1, and the previous strut is selected. L1 is
    ''' trimmed after the new selection has already triggered a reload.
    ''' </summary>
    Private Sub BTNdelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Delete1.Click
        Dim i1 As Integer = MyST1.Count - 1
        Dim SelectedI As Integer = LST_Struts.SelectedIndex
        If i1 > 0 Then
            MyST1.RemoveAt(SelectedI)
            LST_Struts.Items.RemoveAt(SelectedI)
            LST_Struts.SelectedIndex = Math.Max(SelectedI - 1, 0)
            L1.RemoveAt(SelectedI)
        End If
    End Sub
#End Region
#Region "FUNCTIONS FOR LEFT CHANGE OF AREA DATAGRIDVIEW"
    ' These run before the grid drops the row, while it still has its index.
    Private Sub DGV_L_DeleteRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGV_L.UserDeletingRow
        Dim strutIndex, nRow As Integer
        strutIndex = LST_Struts.SelectedIndex
        nRow = e.Row.Index
        ' A deleted row 0 leaves LeftTransitions unchanged; the right grid removes any row index.
        If nRow < 1 Then Exit Sub
        MyST1(strutIndex).LeftTransitions.RemoveAt(nRow)
    End Sub

    Private Sub DGV_R_DeleteRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGV_R.UserDeletingRow
        Dim strutIndex, nRow As Integer
        strutIndex = LST_Struts.SelectedIndex
        nRow = e.Row.Index
        MyST1(strutIndex).RightTransitions.RemoveAt(nRow)

    End Sub

    ''' <summary>
    ''' Runs on Click, so the group box is enabled only while manual editing is checked.
    ''' </summary>
    Private Sub CHK_ManualEdit_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ManualEdit.Click
        EfgGroupBox4.Enabled = CHK_ManualEdit.Checked
    End Sub


    ''' <summary>
    ''' The grid raises this when the user starts a new row, and e.Row is the fresh blank row below
    ''' it. So e.Row.Index - 1 is the row just begun, and it matches the transition appended when
    ''' the grid and the list are aligned. Column 1 gets the "Edit" text that the click handler
    ''' reacts to.
    ''' </summary>
    Private Sub DGV_L_UserAddedRow(ByVal sender As System.Object, e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGV_L.UserAddedRow
        Dim strutIndex, nRow As Integer
        strutIndex = LST_Struts.SelectedIndex
        MyST1(strutIndex).AddNewTransition(MyST1(strutIndex).LeftTransitions, Project3D.GeneralInfo)
        nRow = e.Row.Index - 1
        DGV_L.Item(0, nRow).Value = MyST1(strutIndex).LeftTransitions(nRow).L
        DGV_L.Item(1, nRow).Value = "Edit"
    End Sub

    Private Sub DGV_R_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_R.UserAddedRow
        Dim strutIndex, nRow As Integer
        strutIndex = LST_Struts.SelectedIndex
        MyST1(strutIndex).AddNewTransition(MyST1(strutIndex).RightTransitions, Project3D.GeneralInfo)
        nRow = e.Row.Index - 1
        DGV_R.Item(0, nRow).Value = MyST1(strutIndex).RightTransitions(nRow).L
        DGV_R.Item(1, nRow).Value = "Edit"
    End Sub


#End Region
#Region "EDIT WATER PRESSURE BY DOUBBLE CLICK"

    ''' <summary>
    ''' A click in column 1 opens FRM_StrutTransition on the transition at the current row. If
    ''' GetVals is set afterwards, the grid shows the edited length. Errors, such as a row with no
    ''' transition behind it, are ignored.
    ''' </summary>
    Private Sub COL_EDITL_PRESSED(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGV_L.CellMouseClick
        If e.ColumnIndex <> 1 Then Exit Sub
        Try
            Dim Sti, i As Integer
            Sti = LST_Struts.SelectedIndex
            i = DGV_L.CurrentRow.Index
            Dim frmst As FRM_StrutTransition
            frmst = New FRM_StrutTransition(MyST1(Sti).LeftTransitions(i))
            If frmst.GetVals = True Then
                DGV_L.Item(0, i).Value = MyST1(Sti).LeftTransitions(i).L
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub COL_EDITR_PRESSED(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGV_R.CellMouseClick
        If e.ColumnIndex <> 1 Then Exit Sub
        Try
            Dim Sti, i As Integer
            Sti = LST_Struts.SelectedIndex
            i = DGV_R.CurrentRow.Index
            Dim TMPFRM As FRM_StrutTransition
            TMPFRM = New FRM_StrutTransition(MyST1(Sti).RightTransitions(i))
            If TMPFRM.GetVals = True Then
                DGV_R.Item(0, i).Value = MyST1(Sti).RightTransitions(i).L
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region
#Region "FUNCTIONS FOR THE MAXIMUM AND MINIMUM AXIAL CAPACITY DATAGRIDVIEW"
    ''' <summary>
    ''' A click in column 0 opens the envelope editor for that profile, then refreshes the row name
    ''' and redraws all curves.
    ''' </summary>
    Private Sub COL_CAP_PRESSED(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGV_CAP.CellMouseClick
        If e.ColumnIndex <> 0 Then Exit Sub
        Try
            Dim Sti, i As Integer
            Sti = LST_Struts.SelectedIndex
            i = DGV_CAP.CurrentRow.Index
            Dim TMPFRM As FRM_HydStrutCapEnvelope
            TMPFRM = New FRM_HydStrutCapEnvelope(MyST1(Sti).CapProfiles(i))
            If TMPFRM.GetVals = True Then
                DGV_CAP.Item(0, i).Value = MyST1(Sti).CapProfiles(i).Name
                CVP_CAP_UPDATE(CVP, MyST1(Sti).CapProfiles)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Appends a profile, names the new row, opens the editor right away and redraws the curves
    ''' whether or not the edit is accepted.
    ''' </summary>
    Private Sub DGV_CAP_UserAddedRow(ByVal sender As System.Object, e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGV_CAP.UserAddedRow
        Dim strutIndex, nRow As Integer
        strutIndex = LST_Struts.SelectedIndex
        MyST1(strutIndex).AddNewCapProfile(Project3D.GeneralInfo)
        nRow = e.Row.Index - 1
        DGV_CAP.Item(0, nRow).Value = MyST1(strutIndex).CapProfiles(nRow).Name
        Dim TMPFRM As FRM_HydStrutCapEnvelope
        TMPFRM = New FRM_HydStrutCapEnvelope(MyST1(strutIndex).CapProfiles(nRow))
        If TMPFRM.GetVals = True Then DGV_CAP.Item(0, nRow).Value = MyST1(strutIndex).CapProfiles(nRow).Name
        CVP_CAP_UPDATE(CVP, MyST1(strutIndex).CapProfiles)

    End Sub

    Private Sub DGV_CAP_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_CAP.UserDeletedRow

    End Sub

    ''' <summary>
    ''' Removes the profile while the row still has its index, then redraws; errors are ignored.
    ''' </summary>
    Private Sub DGV_CAP_UserDelingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_CAP.UserDeletingRow
        Dim i, strutIndex As Integer
        i = e.Row.Index
        strutIndex = LST_Struts.SelectedIndex
        Try
            MyST1(strutIndex).CapProfiles.RemoveAt(i)
            CVP_CAP_UPDATE(CVP, MyST1(strutIndex).CapProfiles)


        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "TEST ROUTINE FOR MAXIMUM AND MINIMUM AXIAL CAPACITY DATAGRIDVIEW"
    ''' <summary>
    ''' Adds a grid row and a profile directly; nRows is the last profile index, which assumes the
    ''' grid rows line up with CapProfiles.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DGV_CAP.Rows.Add()
        Dim i1 As Integer = LST_Struts.SelectedIndex
        Dim nRows As Integer
        MyST1(i1).AddNewCapProfile(Project3D.GeneralInfo)
        nRows = MyST1(i1).CapProfiles.Count - 1

        DGV_CAP.Item(0, nRows).Value = MyST1(i1).CapProfiles(nRows).Name

        Dim TMPFRM As FRM_HydStrutCapEnvelope
        TMPFRM = New FRM_HydStrutCapEnvelope(MyST1(i1).CapProfiles(nRows))
        If TMPFRM.GetVals = True Then DGV_CAP.Item(0, nRows).Value = MyST1(i1).CapProfiles(nRows).Name
        CVP_CAP_UPDATE(CVP, MyST1(i1).CapProfiles)

    End Sub

    ''' <summary>
    ''' Clears the picker and sets the axis titles with the current length and force units even when
    ''' there are no profiles. Each profile becomes a black curve of P against L with markers. nSy
    ''' steps 0 to 9 and then resets, so the eleventh curve gets symbol 0 again.
    ''' </summary>
    Private Sub CVP_CAP_UPDATE(ByRef C As correlationControl.CorrelationValuePicker, ByRef P As List(Of StrutCapacityEnvelopeProfile))
        Dim i1 As Integer = P.Count
        C.clearCurves()
        C.cmbCurves.Items.Clear()
        C.XAxisTitle = "Length (" & Project3D.GeneralInfo.UnitL & ")"
        C.YAxisTitle = "Axial capacity (" & Project3D.GeneralInfo.UnitF & ")"
        Dim nSy As Integer = -1
        If i1 < 1 Then Exit Sub
        Dim C1 As correlationControl.GraphCurve
        For I = 0 To i1 - 1
            C1 = New correlationControl.GraphCurve(P(I).Name, Color.Black, P(I).L, P(I).P)
            C.addCurve(C1)
            C1.ShowMarker = True
            nSy = nSy + 1
            C1.Symbol = CType(nSy, ZedGraph.SymbolType)
            If nSy >= 9 Then nSy = -1
        Next

    End Sub
#End Region
#Region "CODE FOR HYDRAULIC STRUT DATABASE"
    ''' <summary>
    ''' Suggests the strut's name as the file name in the StrutDatabase folder. On OK, it writes the
    ''' strut's "~"-delimited database string as one line using a fixed file number.
    ''' </summary>
    Private Sub BTN_DataBaseSave_Click(sender As Object, e As EventArgs) Handles BTN_DataBaseSave.Click
        Dim savestrut As New SaveFileDialog
        savestrut.Filter = "DeepEX Hydraulic-Mechanical strut section data (*.DEEPHS)""|*.DEEPHS"
        savestrut.FilterIndex = 0
        savestrut.AddExtension = True
        Dim selectedInd As Integer = LST_Struts.SelectedIndex
        savestrut.FileName = MyST1(selectedInd).Name
        savestrut.InitialDirectory = ParentDirectory & "TXTdata\StrutDatabase"
        Dim Result As DialogResult = savestrut.ShowDialog()
        If Result = Windows.Forms.DialogResult.OK Then
            Dim FileNum As Integer = 189
            ' A failed write shows a message.
            Try
                Dim Output As String
                Output = MyST1(selectedInd).ToDataBaseString("~", MyVersion, Project3D.GeneralInfo)
                FileOpen(FileNum, savestrut.FileName, OpenMode.Output)
                PrintLine(FileNum, Output)
                FileClose(FileNum)
            Catch ex As Exception
                ' The file number is closed again so a failed write does not leave it open before
                ' the message is shown.
                FileClose(FileNum)
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, MyProgName)
            End Try

        End If


    End Sub
#End Region

End Class
End Namespace
