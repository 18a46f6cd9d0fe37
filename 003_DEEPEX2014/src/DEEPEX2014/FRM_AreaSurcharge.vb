' Edits the project's uniform area surcharges on a private working copy and commits them only on
' OK. The second constructor copies each entry of Project3D.UniformAreaSurcharges into Utemp,
' lists the names and shows itself as a modal dialog. Selecting a list entry loads it into the
' name box, colour button, check boxes and two grids, and each Validated, click or row handler
' writes edits back into Utemp only. OK rebuilds the project collection from Utemp and refreshes
' the design sections and 3D model. Cancel just hides the form, so the working copy is dropped.
Namespace DEEPEX2014
Public Class FRM_AreaSurcharge
    ''' <summary>
    ''' Working copies whose indices run parallel to LST.Items; every handler indexes it with
    ''' LST.SelectedIndex, so adds and deletes must change both together.
    ''' </summary>
    Private Utemp As New List(Of UniformAreaSurcharge)
    ''' <summary>
    ''' Set to True only by the OK handler; Cancel leaves it at its current value.
    ''' </summary>
    Public GetVals As Boolean

    ''' <summary>
    ''' Builds the form and records its controls under node in xDoc through AddControlFormToXml; it
    ''' neither loads surcharges nor shows the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' nS is the entry selected after loading; nMaxS is not read here. The constructor blocks in
    ''' ShowDialog until OK or Cancel hides the form.
    ''' </summary>
    Public Sub New(ByVal nS As Integer, ByVal nMaxS As Integer)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        InitFormLocale()
        Dim iSurface As Integer
        Dim nSurface As Integer
        Try
            ' Any exception while reading the count is treated as having no surcharges, so nothing
            ' is copied and the list stays empty.
            nSurface = Project3D.UniformAreaSurcharges.Count - 1
        Catch ex As Exception
            nSurface = -1
        End Try
        If nSurface < 0 Then
        Else
            Try
                Dim sf(0) As Double
                For iSurface = 0 To nSurface
                    ' A placeholder is appended first so that CopyTo has a target at the same
                    ' index; edits then touch only the copy until OK.
                    Utemp.Add(New UniformAreaSurcharge(0, 0.0, 0.0, 0.0, sf, 0.0, 1.0, "New Q"))
                    Project3D.UniformAreaSurcharges(iSurface).CopyTo(Utemp(iSurface))
                Next
                Update_LST(Utemp)
                LST.Enabled = True
                ' Setting SelectedIndex raises LST_SelectedIndexChanged, which fills the editors
                ' from Utemp(nS). An out-of-range nS throws into the message box after the list is
                ' already filled.
                LST.SelectedIndex = nS
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName + ": ERROR COPYING TEMPORARY UNIFORM AREA SURCHARGE")
            End Try
        End If
        Try
        Catch ex As Exception

        End Try
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Appends names to whatever LST already holds instead of replacing it, and enables the edit
    ''' groups even when WP is empty.
    ''' </summary>
    Private Sub Update_LST(ByRef WP As List(Of UniformAreaSurcharge))
        Dim i As Integer
        Try
            For i = 0 To WP.Count - 1
                LST.Items.Add(WP(i).Name)
            Next i
            GRB_Act.Enabled = True
            GroupBox1.Enabled = True
            GroupBox2.Enabled = True
        Catch ex As Exception
            LST.Enabled = False
        End Try
    End Sub
    ''' <summary>
    ''' Loads one surcharge into the editors; each grid is refilled only while it is enabled. An
    ''' exception in a loop, such as Y being shorter than X or an array being Nothing, silently
    ''' stops that grid at the failing row.
    ''' </summary>
    Private Sub Update_SUR(ByRef S As UniformAreaSurcharge)
        Dim sn As String
        TXT_Name.Text = S.Name
        CHK_IsPerm.Checked = S.IsPerm
        BTNColor.BackColor = S.MyColor
        CHK_LoadIsGlobal.Checked = S.LoadIsGlobalOnly
        If DGR.Enabled Then
            DGR.Rows.Clear()
            Dim i As Integer
            Try
                For i = 0 To S.X.GetUpperBound(0)
                    sn = S.X(i)
                    DGR.Rows.Add()
                    DGR.Item(0, i).Value = sn
                    sn = S.Y(i)
                    DGR.Item(1, i).Value = sn
                Next
            Catch ex As Exception
            End Try
        End If

        If DGR_ACT.Enabled Then
            Try
                DGR_ACT.Rows.Clear()
            Catch ex As Exception
            End Try
            Dim i As Integer
            Try
                ' Builds one row per stage, labels its header with the stage index and shows
                ' IsActive as 1 or 0 in column 0.
                For i = 0 To S.IsActive.GetUpperBound(0)
                    DGR_ACT.Rows.Add()
                    DGR_ACT.Rows.Item(i).HeaderCell.Value = i.ToString
                    If S.IsActive(i) Then
                        DGR_ACT.Item(0, i).Value = 1
                    Else
                        DGR_ACT.Item(0, i).Value = 0
                    End If
                Next
            Catch ex As Exception
            End Try
            Try
                ' Z and qZ go into rows created by the IsActive loop, so any index beyond the
                ' IsActive length throws and the remaining values are skipped.
                For i = 0 To S.Z.GetUpperBound(0)
                    DGR_ACT.Item(1, i).Value = S.Z(i)
                    DGR_ACT.Item(2, i).Value = S.qZ(i)
                Next
            Catch ex As Exception
            End Try
        End If
    End Sub


    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Dim i As Integer
        Dim nSurface As Integer

        Dim Sf(0) As Double
        Try
            nSurface = Utemp.Count - 1
        Catch
            nSurface = -1
        End Try

        If nSurface >= 0 Then
            Try
                ' The project list is cleared and refilled index by index, so its order matches
                ' LST. An exception partway through leaves only the entries copied so far.
                Project3D.UniformAreaSurcharges.Clear()
                For i = 0 To nSurface
                    Project3D.UniformAreaSurcharges.Add(New UniformAreaSurcharge(0, 0, 0, 0, Sf, 1.0, 1.0, "Area Surcharge " & nSurface))
                    Utemp(i).CopyTo(Project3D.UniformAreaSurcharges(i))
                Next
            Catch ex As Exception
            End Try
        Else
            Try
                Project3D.UniformAreaSurcharges.Clear()
            Catch ex As Exception
            End Try
        End If
        GetVals = True

        With [Project3D]
            ' After the commit, the section bitmaps are redrawn, all design sections are reset and
            ' the 3D model is updated, so they reflect the new surcharges.
            UpdateBitmapsNow(.DesignSections, True, 0)
            .ResetALLDesignSections()
            .update3DFEM(33)
        End With

        ' Hiding ends the ShowDialog call made in the constructor.
        hide()
    End Sub


    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Dim ii As Integer
        ii = LST.SelectedIndex
        If ii >= 0 Then
            Try
                Update_SUR(Utemp(ii))
            Catch ex As Exception
            End Try
            BTNdelete.Enabled = True
        Else
            BTNdelete.Enabled = False
        End If
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        hide()
    End Sub

    ''' <summary>
    ''' With existing entries, the new one is a copy of the last entry renamed after its own index.
    ''' For example, with two entries the new index 2 copies index 1 and is named "Area Surcharge
    ''' 2". With none, the first entry is built from the current design section.
    ''' </summary>
    Private Sub BTNNew_Click(sender As Object, e As EventArgs) Handles BTNnew1.Click
        Dim i, nSurface, nStage As Integer
        With [Project3D]
            Try
                nSurface = LST.Items.Count - 1
            Catch ex As Exception
            End Try
            If nSurface < 0 Then nSurface = -1
            ' After this increment, nSurface is the index the new entry will take.
            nSurface = nSurface + 1
            If nSurface > 0 Then
                Dim nSfA(0) As Double
                Utemp.Add(New UniformAreaSurcharge(0, 0.0, 0.0, 0.0, nSfA, 0.0, 1.0, "Area Surcharge " & nSurface))
                nSurface = Utemp.Count - 1

                Utemp(nSurface - 1).CopyTo(Utemp(nSurface))

                Utemp(nSurface).Name = "Area Surcharge " & nSurface
            Else
                Try
                    nStage = .DesignSections(nDesignSection).GetNumberOfStages
                    Dim nSfA(nStage) As Double
                    ' X is the midpoint between the wall and the first ground-surface point of
                    ' stage 0. nSfA then gets the surface elevation at that X for each stage
                    ' 0..nStage.
                    Dim X As Double = (.DesignSections(nDesignSection).Staging(0).MyWall.X + .DesignSections(nDesignSection).Staging(0).S(0).SurfaceL(0).X) * 0.5
                    Dim Y As Double = .DesignSections(nDesignSection).Staging(0).MyWall.Y
                    For i = 0 To nStage
                        nSfA(i) = Y_Surface(i, X, .DesignSections(nDesignSection).Staging(0).S(i), .DesignSections(nDesignSection).Staging(0).MyWall, Project3D, False)
                    Next
                    ' If any lookup above throws, nothing is added, and the later Utemp(nSurface)
                    ' access fails silently, so the list stays empty.
                    UniformAreaSurcharge_Add(Utemp, .DesignSections(nDesignSection).StageCur, nSfA, X, Y)
                Catch ex As Exception
                End Try
            End If
            If nSurface >= 0 Then
                LST.Enabled = True
                GroupBox1.Enabled = True
                GroupBox2.Enabled = True
                GRB_Act.Enabled = True
                BTNdelete.Enabled = True
            End If
            Try
                LST.Items.Add(Utemp(nSurface).Name)
                ' Selecting the new entry loads it into the editors through
                ' LST_SelectedIndexChanged.
                LST.SelectedIndex = nSurface
            Catch ex As Exception
            End Try
        End With
    End Sub

    Private Sub BTNdelete_Click(sender As Object, e As EventArgs) Handles BTNdelete.Click
        Dim nSurface, iSurface As Integer
        Try
            nSurface = LST.Items.Count - 1
        Catch ex As Exception
            nSurface = -1
        End Try
        ' Removing the only entry clears both lists and disables the editors. Otherwise the entry
        ' is removed from Utemp and LST at the same index to keep them aligned.
        If nSurface >= 0 Then

            iSurface = LST.SelectedIndex
            If iSurface < 0 Then Exit Sub
            If nSurface = 0 Then
                Utemp.Clear()
                LST.Items.Clear()
                GRB_Act.Enabled = False
                BTNdelete.Enabled = False
                GroupBox1.Enabled = False
                GroupBox2.Enabled = False
            Else
                Try
                    UniformAreaSurcharge_Delete(Utemp, iSurface)
                    LST.Items.RemoveAt(iSurface)
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub
    Private Sub DGR_AddRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGR.UserAddedRow
        Dim nX, nS As Integer
        nS = LST.SelectedIndex
        Try
            ' The row reported by UserAddedRow is the new-record row, so the row just started is
            ' the one before it. X and Y are grown so that index exists, then that row shows the
            ' stored values.
            nX = e.Row.Index - 1
            ReDim Preserve Utemp(nS).X(nX)
            ReDim Preserve Utemp(nS).Y(nX)
            Try
                DGR.Item(0, nX).Value = Utemp(nS).X(nX)
                DGR.Item(1, nX).Value = Utemp(nS).Y(nX)
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TXT_NameVAL(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Name.Validated
        Dim nText As String
        Dim Stage As Integer
        ErrorProvider1.SetError(sender, "")
        Try
            Stage = LST.SelectedIndex
            ' An empty name is stored as a single space, and the list item is rewritten to match.
            If TXT_Name.Text <> "" Then
                nText = TXT_Name.Text
                Utemp(Stage).Name = nText
            Else
                Utemp(Stage).Name = " "
            End If
            LST.Items.Item(Stage) = Utemp(Stage).Name
        Catch ex As Exception
        End Try

    End Sub

    Private Sub DGR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGR.Validated
        Dim i, io, iStage As Integer
        Try
            iStage = LST.SelectedIndex
            ' Count minus 2 excludes the new-record row. For example, four grid rows give io = 2,
            ' or three points. With no data rows, both arrays become empty with an upper bound of
            ' -1.
            io = DGR.Rows.Count - 2
            If io >= 0 Then

                ReDim Preserve Utemp(iStage).X(io)
                ReDim Preserve Utemp(iStage).Y(io)
                For i = 0 To io
                    Utemp(iStage).X(i) = DGR.Item(0, i).Value
                    Utemp(iStage).Y(i) = DGR.Item(1, i).Value
                Next
            Else
                ReDim Utemp(iStage).X(-1)
                ReDim Utemp(iStage).Y(-1)
            End If
        Catch ex As Exception
            ' If any cell fails to convert, X and Y are both set to Nothing, one after the other.
            Try
                Utemp(iStage).X = Nothing
            Catch
            End Try
            Try
                Utemp(iStage).Y = Nothing
            Catch
            End Try
        End Try

    End Sub

    Private Sub DGR_ACT_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGR_ACT.Validated
        Dim i, io, t, n As Integer
        Dim W As Double
        If DGR_ACT.Enabled Then
            Try
                io = LST.SelectedIndex
                ' This count excludes no row, since stage rows come from BTN_ADD_STAGE and
                ' Update_SUR. IsActive, Z and qZ are resized together to keep one slot per stage.
                t = DGR_ACT.Rows.Count - 1
                If t >= 0 Then
                    ReDim Preserve Utemp(io).IsActive(t), Utemp(io).Z(t), Utemp(io).qZ(t)
                    For i = 0 To t
                        n = DGR_ACT.Item(0, i).Value
                        DGR_ACT.Rows.Item(i).HeaderCell.Value = i.ToString
                        ' Only 0 and 1 change IsActive; any other number leaves the stage's
                        ' existing flag.
                        If n = 0 Then
                            Utemp(io).IsActive(i) = False
                        ElseIf n = 1 Then
                            Utemp(io).IsActive(i) = True
                        End If
                        W = DGR_ACT.Item(1, i).Value
                        Utemp(io).Z(i) = W
                        W = DGR_ACT.Item(2, i).Value
                        Utemp(io).qZ(i) = W
                    Next
                Else
                    ReDim Utemp(io).IsActive(-1), Utemp(io).Z(-1), Utemp(io).qZ(-1)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub DGR_ACT_AddRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGR_ACT.UserAddedRow
    End Sub
    Private Sub DGR_ACT_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGR_ACT.UserDeletingRow

        Try

            Dim nSurface = LST.SelectedIndex
            If nSurface < 0 Then Exit Sub
            ' Removes the stage from the selected entry before the grid drops the row, so row
            ' indices and stage indices stay aligned.
            Utemp(nSurface).DeleteStage(e.Row.Index)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub CHK_PERM_VAL(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_IsPerm.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim nSurface As Integer
            nSurface = LST.SelectedIndex
            ' Writes on Validated, so the flag reaches Utemp only when focus leaves the check box.
            If nSurface >= 0 Then Utemp(nSurface).IsPerm = CHK_IsPerm.Checked
        Catch ex As Exception
        End Try

    End Sub

    Private Sub BTNColor_Click_1(sender As Object, e As EventArgs) Handles BTNColor.Click
        Dim Clr As New ColorDialog
        Dim nSurface As Integer
        nSurface = LST.SelectedIndex
        Clr.AnyColor = True
        Clr.FullOpen = True
        Clr.AllowFullOpen = True
        Clr.ShowHelp = True
        Clr.Color = BTNColor.BackColor

        Clr.ShowDialog()
        ' The button takes the dialog's colour even with no entry selected. Cancelling the dialog
        ' leaves Color at its initial value, so nothing changes.
        BTNColor.BackColor = Clr.Color
        If nSurface >= 0 Then Utemp(nSurface).MyColor = BTNColor.BackColor
    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        ' VoiceOffForForm stays True while the form is shown and is reset once it is hidden.
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible = False Then VoiceOffForForm = False
    End Sub

    Private Sub BTN_ADD_STAGE_Click(sender As Object, e As EventArgs) Handles BTN_ADD_STAGE.Click
        Dim nSurface As Integer
        Dim nS As Integer
        nSurface = LST.SelectedIndex
        Try

            ' The new stage index is one past the current upper bound. For example, stages 0..2
            ' give nS = 3, and the grid row added below is expected to land at that same index.
            nS = Utemp(nSurface).IsActive.GetUpperBound(0) + 1
            ReDim Preserve Utemp(nSurface).IsActive(nS)
            ReDim Preserve Utemp(nSurface).Z(nS)
            ReDim Preserve Utemp(nSurface).qZ(nS)
            Try
                ' A later stage inherits the previous stage's flag, height and load. The first
                ' stage keeps the default values of the grown arrays.
                If nS > 0 Then
                    Utemp(nSurface).IsActive(nS) = Utemp(nSurface).IsActive(nS - 1)
                    Utemp(nSurface).qZ(nS) = Utemp(nSurface).qZ(nS - 1)
                    Utemp(nSurface).Z(nS) = Utemp(nSurface).Z(nS - 1)
                End If
                DGR_ACT.Rows.Add()
                If Utemp(nSurface).IsActive(nS) Then
                    DGR_ACT.Item(0, nS).Value = 1
                Else
                    DGR_ACT.Item(0, nS).Value = 0
                End If
                DGR_ACT.Item(1, nS).Value = Utemp(nSurface).Z(nS)
                DGR_ACT.Item(2, nS).Value = Utemp(nSurface).qZ(nS)
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try

    End Sub

    Private Sub BTN_MAKE_UNIFORM_Click(sender As Object, e As EventArgs) Handles BTN_MAKE_UNIFORM.Click
        Dim nSurface As Integer
        Dim ns As Integer
        nSurface = LST.SelectedIndex
        ' Copies stage 0's qZ into every stage, in both Utemp and the grid.
        For ns = 0 To Utemp(nSurface).IsActive.GetUpperBound(0)
            Utemp(nSurface).qZ(ns) = Utemp(nSurface).qZ(0)
            DGR_ACT.Item(2, ns).Value = Utemp(nSurface).qZ(ns)
        Next
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim nSurface As Integer
        Dim ns As Integer
        nSurface = LST.SelectedIndex
        ' Copies stage 0's Z into every stage, in both Utemp and the grid.
        For ns = 0 To Utemp(nSurface).IsActive.GetUpperBound(0)
            Utemp(nSurface).Z(ns) = Utemp(nSurface).Z(0)
            DGR_ACT.Item(1, ns).Value = Utemp(nSurface).Z(ns)
        Next
    End Sub

    Private Sub CHK_LoadIsGlobal_Click(sender As Object, e As EventArgs) Handles CHK_LoadIsGlobal.Click
        Dim nSurface As Integer
        nSurface = LST.SelectedIndex
        ' Click fires after the check state toggles, so Checked already holds the new value.
        If nSurface >= 0 Then Utemp(nSurface).LoadIsGlobalOnly = CHK_LoadIsGlobal.Checked
    End Sub

End Class
End Namespace
