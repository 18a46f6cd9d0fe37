' A modal dialog for editing the project's 3D point loads through a working array, Utemp, whose
' indices match the entries of the list LST. The data constructor copies Project3D.PointLoads into
' Utemp, fills the list and then blocks in ShowDialog. Selecting a list entry loads that load into
' the panel controls through Update_SUR. The Validated handlers write each edited control back
' into the selected Utemp element. OK copies Utemp back into Project3D.PointLoads, while Cancel
' only hides the form, so the project array is untouched until OK.
Imports System.Xml


Namespace DEEPEX2014
Public Class FRM_3DPointLoads

    ''' <summary>
    ''' Working copy of the point loads; element j always belongs to list entry j, so every add or
    ''' delete must change both together.
    ''' </summary>
    Dim Utemp() As PointLoad  '!TEMPORARY 3D SURCHARGE DEFINITION VECTOR
    ''' <summary>
    ''' Set only by the OK handler, after the copy back to the project.
    ''' </summary>
    Dim GetVals As Boolean

    ''' <summary>
    ''' Builds and localizes the controls and passes them with xDoc and node to AddControlFormToXml;
    ''' no loads are copied and the form is not shown.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        InitializeComponent()
        InitFormLocale()
        'Local Language Form update
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' nS is the list index to select at start. The call to ShowDialog at the end means this
    ''' constructor does not return until OK or Cancel hides the form.
    ''' </summary>
    Sub New(ByVal nS As Integer, ByVal nMaxS As Integer)


        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        Dim j As Integer
        Dim UBT As Integer
        '**************************
        'COPY THE DEFINED 3DPOINT LOADS INTO THE TEMPORARY VECTOR Utemp
        Try
            ' When Project3D.PointLoads is Nothing, GetUpperBound throws, and the catch turns "no
            ' loads" into -1.
            UBT = Project3D.PointLoads.GetUpperBound(0)
        Catch ex As Exception
            UBT = -1
        End Try
        If UBT >= 0 Then
            Try
                ReDim Utemp(UBT)
                Dim QT(0) As Double
                For j = 0 To UBT
                    ' Each slot gets a fresh PointLoad that CopyTo then fills, so Utemp holds
                    ' objects separate from those in the project array.
                    Utemp(j) = New PointLoad(0, "New Q" & j)
                    Project3D.PointLoads(j).CopyTo(Utemp(j))
                Next j
                Update_LST(Utemp)
                LST.Enabled = True

                ' Setting SelectedIndex raises LST_SelectedIndexChanged, which fills the panel. An
                ' nS out of range throws and ends in the message box below.
                LST.SelectedIndex = nS
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": ERROR COPYING TEMPORARY POINT LOAD")
            End Try
        End If

        Try
        Catch ex As Exception
        End Try
        Me.ShowDialog()
    End Sub

    'UPDATES THE 3DPOINT LOADS NAMES IN THE LIST
    Private Sub Update_LST(ByRef WP() As PointLoad)
        Dim j As Integer
        Dim UB As Integer
        Try
            UB = WP.GetUpperBound(0)
            For j = 0 To WP.GetUpperBound(0)
                LST.Items.Add(WP(j).Name)
            Next j
            GRB_Act.Enabled = True
            GroupBox2.Enabled = True
        Catch ex As Exception

            LST.Enabled = False
        End Try
    End Sub
   
    'Update the elements in the point load panel group
    Private Sub Update_SUR(ByRef S As PointLoad)
        Dim j As Integer
        'Name

        TXT_Name.Text = S.Name
        'Permanent load
        CHK_IsPerm.Checked = S.IsPerm

        'COLOR
        BTNColor.BackColor = S.MyColor


        'x location and y location
        TXT_Xo.Text = S.X
        TXT_Yo.Text = S.Y


        If DGR_ACT.Enabled = True Then
            'ACTIVATION FOR STAGES
            Dim nr As Integer
            Dim i As Integer
            Dim imax As Integer

            Try
                DGR_ACT.Rows.Clear()
            Catch ex As Exception

            End Try
            Try
                ' One grid row is added per IsActive element, with column 0 holding 1 for active
                ' and 0 for inactive.
                imax = S.IsActive.GetUpperBound(0)

                For i = 0 To imax
                    DGR_ACT.Rows.Add()
                    DGR_ACT.Rows(i).HeaderCell.Value = i.ToString
                    If S.IsActive(i) = True Then
                        DGR_ACT.Item(0, i).Value = 1
                    Else
                        DGR_ACT.Item(0, i).Value = 0
                    End If
                Next i
            Catch ex As Exception
            End Try

            Try
                ' Columns 1 and 2 are filled up to the bound of Z. If Z is longer than IsActive,
                ' the first row that does not exist throws, and the catch stops the fill there.
                imax = S.Z.GetUpperBound(0)
                For i = 0 To imax
                    DGR_ACT.Item(1, i).Value = S.Z(i)
                    DGR_ACT.Item(2, i).Value = S.Pz(i)
                Next i
            Catch ex As Exception

            End Try

        End If
    End Sub

    Private Sub BTNOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RibbonButtonGroupItem4.Click

        Dim j As Integer
        'Update the 3D loads arrays
        Dim UBT As Integer
        Try
            UBT = Utemp.GetUpperBound(0)
        Catch ex As Exception
            UBT = -1
        End Try
        If UBT >= 0 Then
            Try
                ' The project array is resized to Utemp's length, and each slot is then replaced
                ' with a new PointLoad that CopyTo fills from the matching Utemp element.
                ReDim Preserve Project3D.PointLoads(UBT)
                For j = 0 To UBT
                    Project3D.PointLoads(j) = New PointLoad(0, j)
                    Utemp(j).CopyTo(Project3D.PointLoads(j))
                Next j
            Catch ex As Exception

            End Try
        Else
            Try
                ' An empty working list clears the project's point loads.
                Project3D.PointLoads = Nothing
            Catch ex As Exception

            End Try

        End If

        GetVals = True

        ' Hiding ends the ShowDialog call in the constructor.
        Me.Hide()
    End Sub

    Private Sub LST_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LST.SelectedIndexChanged
        Dim nr As Integer

        nr = LST.SelectedIndex
        ' SelectedIndex is -1 when the list is cleared or nothing is selected, so no panel update
        ' happens then.
        If nr >= 0 Then
            'SELECTS THE VERTICAL POINT LOADS
            Try
                Update_SUR(Utemp(nr))
            Catch ex As Exception

            End Try
        End If
    End Sub

    'CLOSES THIS WINDOW
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RibbonButtonGroupItem5.Click
        ' Hides without copying, so edits made in Utemp never reach Project3D.
        Me.Hide()
    End Sub
    'CREATES A NEW ELEMENT
    Private Sub BTNNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RibbonButtonGroupItem2.Click
        Dim c As Integer, nr As Integer, ns As Integer = -1
        Try
            c = LST.Items.Count - 1
        Catch ex As Exception

        End Try
        If c < 0 Then c = -1
        c += 1
        If c > 0 Then
            ReDim Preserve Utemp(c)
            Utemp(c) = New PointLoad(0, "Point L")
            Utemp(c - 1).CopyTo(Utemp(c))
            Utemp(c).Name = "Point load " & c
        Else
            ' For the first load, a default is built instead. X0 is the midpoint between the wall
            ' X and the first left surface point of stage 0, and Y0 is the wall Y.
            Try

                nr = Project3D.DesignSections(nDesignSection).GetNumberOfStages()
                ' tY0 has nr+1 elements, one ground elevation per stage index 0..nr, taken from
                ' Y_Surface at X0.
                Dim tY0(nr) As Double
                Dim X0 As Double, Y0 As Double
                X0 = 0.5 * (Project3D.DesignSections(nDesignSection).Staging(0).MyWall.X + Project3D.DesignSections(nDesignSection).Staging(0).S(0).SurfaceL(0).X)
                Y0 = Project3D.DesignSections(nDesignSection).Staging(0).MyWall.Y
                For ns = 0 To nr
                    tY0(ns) = Y_Surface(ns, X0, Project3D.DesignSections(nDesignSection).Staging(0).S(ns), Project3D.DesignSections(nDesignSection).Staging(0).MyWall, Project3D, False)
                Next ns
                PointLoad_Add(Utemp, Project3D.DesignSections(nDesignSection).StageCur, tY0, X0, Y0)


            Catch ex As Exception

            End Try
        End If
        If c >= 0 Then
            'JUST CREATED THE FIRST ELEMENT
            LST.Enabled = True
            GroupBox2.Enabled = True
            GRB_Act.Enabled = True
            BTNdelete.Enabled = True
        End If
        Try
            ' Adding the name and then selecting index c fills the panel with the new load.
            LST.Items.Add(Utemp(c).Name)
            LST.SelectedIndex = c
        Catch ex As Exception

        End Try

    End Sub
    Private Sub BTNdelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNdelete.Click
        Dim c As Integer
        Try
            c = LST.Items.Count - 1
        Catch ex As Exception
            c = -1
        End Try
        ' A delete needs both a non-empty list and a selected entry.
        If c >= 0 Then
            'CHECKS THE SELECTED POINT LOAD
            Dim i As Integer = LST.SelectedIndex
            If i >= 0 Then
                ' Removing the only entry sets the whole array to Nothing and disables the panels,
                ' matching the "no loads" state that OK turns into a cleared project array.
                If c = 0 Then
                    'SCREEN ENTRY
                    Utemp = Nothing
                    LST.Items.Clear()
                    GRB_Act.Enabled = False
                    BTNdelete.Enabled = False
                    GroupBox2.Enabled = False
                Else
                    'This redim the Utemp
                    Try
                        PointLoad_Delete(Utemp, i)
                        ' The list entry is removed only after PointLoad_Delete succeeds, so list
                        ' and array stay aligned if the delete throws.
                        LST.Items.RemoveAt(i)
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
    End Sub
    'VALIDATED NAMES
    Private Sub TXT_NameVAL(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_Name.Validated
        Dim nr As Integer
        Dim a As String
        ErrorProvider1.SetError(sender, "")
        Try
            nr = LST.SelectedIndex
            ' An empty name is stored as a single space.
            If TXT_Name.Text <> "" Then
                a = TXT_Name.Text
                Utemp(nr).Name = a
            Else
                Utemp(nr).Name = " "
            End If
            ' Refreshes the list text. With no selection, nr is -1 and the indexing above throws
            ' into the catch.
            LST.Items.Item(nr) = Utemp(nr).Name

        Catch ex As Exception
        End Try
    End Sub
    'VALIDATE X
    Private Sub TXT_X_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_Xo.Validated
        Dim Tm As Double
        ErrorProvider1.SetError(sender, "")
        Dim nr As Integer = LST.SelectedIndex
        Try
            ' The late-bound conversion from text to Double throws on non-numeric input, and the
            ' catch then leaves the stored X unchanged.
            Tm = sender.text
            Utemp(nr).X = Tm

        Catch ex As Exception

        End Try

    End Sub
    'VALIDATE Y
    Private Sub TXT_Y_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_Yo.Validated
        Dim Tm As Double
        ErrorProvider1.SetError(sender, "")
        Dim nr As Integer = LST.SelectedIndex
        Try
            ' Same conversion rule as X: invalid text keeps the previous Y.
            Tm = sender.text
            Utemp(nr).Y = Tm

        Catch ex As Exception

        End Try

    End Sub
    'SENSING ACTIVATION STATUS AND ELEVATION AND LOADS
    Private Sub DGR_ACT_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles DGR_ACT.Validated
        Dim i, nr, imax As Integer
        Dim val As Integer
        Dim nrt As Double

        If DGR_ACT.Enabled = True Then
            Try
                nr = LST.SelectedIndex
                ' Count - 2 leaves out the blank new-row line at the bottom. With 4 rows shown,
                ' imax = 2 and the arrays are resized to 3 elements.
                imax = DGR_ACT.Rows.Count - 2
                If imax >= 0 Then
                    'PARAMETERS ARE ACTIVATED AND ARE IN THE LIST
                    ReDim Preserve Utemp(nr).IsActive(imax)
                    ReDim Preserve Utemp(nr).Z(imax)
                    ReDim Preserve Utemp(nr).Pz(imax)
                    For i = 0 To imax
                        val = DGR_ACT.Item(0, i).Value
                        DGR_ACT.Rows(i).HeaderCell.Value = i.ToString
                        ' Values other than 0 or 1 in column 0 leave that stage's IsActive flag as
                        ' it was.
                        If val = 0 Then
                            Utemp(nr).IsActive(i) = False
                        ElseIf val = 1 Then
                            Utemp(nr).IsActive(i) = True
                        End If
                        nrt = DGR_ACT.Item(1, i).Value
                        Utemp(nr).Z(i) = nrt
                        nrt = DGR_ACT.Item(2, i).Value
                        Utemp(nr).Pz(i) = nrt

                    Next i
                Else
                    ' An empty grid shrinks IsActive to one element, and Z and Pz are left as they
                    ' are.
                    ReDim Utemp(nr).IsActive(0)
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub DGR_ACT_AddRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGR_ACT.UserAddedRow
        Dim j As Integer
        Dim nr As Integer = LST.SelectedIndex

        Try
            ' e.Row is the fresh blank row, so the row the user just started is one index above
            ' it. With rows 0 and 1 filled, the new blank row is 2 and j = 1.
            j = e.Row.Index - 1

            ReDim Preserve Utemp(nr).IsActive(j)
            ReDim Preserve Utemp(nr).Z(j)
            ReDim Preserve Utemp(nr).Pz(j)


            Try
                ' A new row copies the flag, elevation and load of the row above. Row 0 keeps the
                ' defaults from ReDim, False and 0.
                If j > 0 Then
                    Utemp(nr).IsActive(j) = Utemp(nr).IsActive(j - 1)
                    Utemp(nr).Pz(j) = Utemp(nr).Pz(j - 1)

                    Utemp(nr).Z(j) = Utemp(nr).Z(j - 1)
                End If
                If Utemp(nr).IsActive(j) = True Then
                    DGR_ACT.Item(0, j).Value = 1
                Else
                    DGR_ACT.Item(0, j).Value = 0
                End If
                DGR_ACT.Item(1, j).Value = Utemp(nr).Z(j)
                DGR_ACT.Item(2, j).Value = Utemp(nr).Pz(j)
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
    End Sub


    Private Sub CHK_PERM_VAL(ByVal sender As Object, ByVal e As EventArgs) Handles CHK_IsPerm.Validated
        Dim nr As Integer
        ErrorProvider1.SetError(sender, "")
        Try
            nr = LST.SelectedIndex
            ' The check on nr avoids writing when no load is selected.
            If nr >= 0 Then
                Utemp(nr).IsPerm = CHK_IsPerm.Checked
            End If

        Catch ex As Exception

        End Try
    End Sub

   
    Private Sub BTNColor_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNColor.Click
        Dim dlg1 As New System.Windows.Forms.ColorDialog
        Dim nr As Integer

        nr = LST.SelectedIndex
        dlg1.AnyColor = True
        dlg1.FullOpen = True
        dlg1.AllowFullOpen = True
        dlg1.ShowHelp = True
        dlg1.Color = BTNColor.BackColor
        ' The result is not checked. A cancelled dialog keeps the Color it was given, which is the
        ' button's current colour, so nothing changes.
        dlg1.ShowDialog()

        BTNColor.BackColor = dlg1.Color
        If nr >= 0 Then
            Utemp(nr).MyColor = BTNColor.BackColor
        End If
    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    ''' <summary>
    ''' Turns VoiceOffForForm on while the dialog is loaded. The VisibleChanged handler below turns
    ''' it off again when OK or Cancel hides the form.
    ''' </summary>
    Public Sub Form_loading(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'set the voice detection for certain forms
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(
ByVal sender As Object,
ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not (Me.Visible) Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
