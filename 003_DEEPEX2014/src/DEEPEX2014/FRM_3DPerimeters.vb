' Edits the project's 3D perimeters on a working copy and writes them back only when OK is
' pressed. The numbered constructor clones Project3D.Perimeters3D into P3D, fills the node combo
' column, records original item indexes and shows itself modally. Selecting a perimeter in LST
' loads its name, open flag and points into the controls. Each control's Validated handler writes
' its value back into the selected P3D entry. OK copies P3D back into the project and passes the
' recorded index arrays to Examine3D_Items; Cancel only hides, discarding the copy.
Imports System.ComponentModel
Imports System.Xml
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Norms


Namespace DEEPEX2014
Public Class FRM_3DPerimeters


    ''' <summary>
    ''' Working copy of the perimeters, kept in the same order as LST's items and iPerOriginal, so
    ''' one selected index addresses all three.
    ''' </summary>
    Private P3D As New List(Of Perimeter3D)

    Private nVstart As Integer


    ''' <summary>
    ''' Builds the form only to export its controls into the localization XML; unlike the other
    ''' constructor it never shows the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        InitializeComponent()

        InitFormLocale()

        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' Set to True only by OK, so the caller can tell a confirmed edit from a cancelled one after
    ''' the modal dialog returns.
    ''' </summary>
    Public GetValues As Boolean


    ''' <summary>
    ''' Opens the editor modally with perimeter nP preselected; an nP outside the list is absorbed
    ''' by the Try around the selection.
    ''' </summary>
    Public Sub New(ByVal nP As Integer)
        InitializeComponent()

        InitFormLocale()

        Dim A As Integer, n As Integer
        Try
            n = Project3D.Perimeters3D.Count - 1
        Catch ex As Exception
            n = -1
        End Try
        Try
            Update_NodeLists(Project3D.NODES, Project3D.NODES_VAR)

        Catch ex As Exception

        End Try

        ' Records each item's position before editing so Examine3D_Items can match edited items
        ' back to their originals on OK.
        Project3D.Examine3D_PassOriginalIndexes(iOriginal, iOriginalV, iPerOriginal, iSurOriginal, iWallPerOriginal, iWalesOriginal)

        If n >= 0 Then

            For A = 0 To n
                P3D.Add(Project3D.Perimeters3D(A).Clone)
            Next
            LST.Enabled = True
            GRB_1.Enabled = True
            BTNdelete.Enabled = True
        Else

            LST.Enabled = False
            GRB_1.Enabled = False
            BTNdelete.Enabled = False
        End If
        Try
            update_TBlist(P3D)
            LST.SelectedIndex = nP
        Catch ex As Exception

        End Try

        ShowDialog()
    End Sub
    ''' <summary>
    ''' Grid cells are filled with the exact "F: " or "V: " strings built in Update_NodeLists,
    ''' because the combo column only accepts values present in its item list.
    ''' </summary>
    Private Sub Update_Pform(ByRef WP As Perimeter3D, ByRef P3 As Project3D_Deep)
        TXT_Name.Text = WP.Name


        Try

            Dim A As Integer, LL As Integer
            LL = WP.PTS.Count - 1
            DGR.Rows.Clear()
            CHK_IsOpen.Checked = WP.IsOpen


            Dim nvar As String

            For A = 0 To LL
                DGR.Rows.Add()

                If WP.IsVAR(A) = False Then

                    Try
                        ' An N1 outside NODES falls back to the first fixed node's text rather
                        ' than leaving the cell empty.
                        DGR.Item(0, A).Value = "F: " & P3.NODES(WP.N1(A)).Name
                    Catch ex As Exception
                        DGR.Item(0, A).Value = "F: " & P3.NODES(0).Name
                    End Try

                Else

                    Try
                        nvar = P3.NODES_VAR(WP.N1(A)).Name
                        DGR.Item(0, A).Value = "V: " & nvar
                    Catch ex As Exception
                        DGR.Item(0, A).Value = "F: " & P3.NODES(0).Name
                    End Try

                End If

                Try
                    DGR.Item(1, A).Value = WP.OFF(A)
                Catch ex As Exception
                    DGR.Item(1, A).Value = 0
                End Try

            Next
        Catch ex As Exception
            ' Any failure while filling the rows disables the grid so a half-loaded point list
            ' cannot be edited.
            DGR.Enabled = False
        End Try
    End Sub






    ''' <summary>
    ''' Swallows grid data errors, such as a cell value missing from the combo list, so the grid's
    ''' default error dialog never appears.
    ''' </summary>
    Private Sub DGR_ERROR(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DGR.DataError
        Try
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Replaces the target list with clones, so the project never shares Perimeter3D objects with
    ''' this form's working copy.
    ''' </summary>
    Private Sub GetMyVALS(ByRef P As List(Of Perimeter3D))
        P.Clear()
        For Each WP As Perimeter3D In P3D
            P.Add(WP.Clone)
        Next
    End Sub

    ''' <summary>
    ''' The combo items are laid out as all fixed nodes, then one separator entry, then all variable
    ''' nodes, matching the prefixes DGR_Validated parses back.
    ''' </summary>
    Private Sub Update_NodeLists(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR))
        'F
        Dim A As Integer, n As Integer, Li As Integer
        Try
            Li = NN.Count - 1
            Col_N1.Items.Clear()
            For A = 0 To Li
                Col_N1.Items.Add("F: " & NN(A).Name)
            Next
            n = Li
        Catch ex As Exception
            n = -1
        End Try

        'V
        Try
            Li = NV.Count - 1
            Col_N1.Items.Add("- Variable Nodes -")
            nVstart = n + 2
            For A = 0 To Li
                Col_N1.Items.Add("V: " & NV(A).Name)

            Next
        Catch ex As Exception

        End Try

    End Sub


    Private Sub update_TBlist(ByRef S As List(Of Perimeter3D))

        Try
            For A As Integer = 0 To S.Count - 1
                LST.Items.Add(S(A).Name)
            Next
            GRB_1.Enabled = True

        Catch ex As Exception

            GRB_1.Enabled = False
        End Try


    End Sub


    ''' <summary>
    ''' The new index equals the current item count, e.g. two perimeters listed gives I = 2 and the
    ''' name "3D-Perimeter 2".
    ''' </summary>
    Private Sub BTNNew_Click(sender As Object, e As EventArgs) Handles BTNNew.Click
        Dim I As Integer
        Try
            I = LST.Items.Count - 1
        Catch ex As Exception

        End Try
        If I < 0 Then I = -1
        I += 1
        Dim WP As New Perimeter3D(True)
        WP.Name = "3D-Perimeter " & I

        ' Seeds the perimeter with the first two fixed nodes, so Project3D.NODES must hold at
        ' least two nodes here.
        WP.AddNode(0, Project3D.NODES(0).TAG, False)
        WP.AddNode(1, Project3D.NODES(1).TAG, False)

        P3D.Add(WP)
        ' A -1 entry marks this perimeter as new, with no original index for Examine3D_Items to
        ' map back to.
        ReDim Preserve iPerOriginal(I)
        iPerOriginal(I) = -1

        If I >= 0 Then

            LST.Enabled = True
            GRB_1.Enabled = True
            BTNdelete.Enabled = True
        End If

        Try
            LST.Items.Add(P3D(I).Name)
            LST.SelectedIndex = I
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTNdelete_Click(sender As Object, e As EventArgs) Handles BTNdelete.Click
        Dim I As Integer
        Try
            I = LST.Items.Count - 1
        Catch ex As Exception
            I = -1
        End Try
        If I < 0 Then Return

        Dim X As Integer
        X = LST.SelectedIndex
        If X < 0 Then Return

        If I = 0 Then
            MsgBox("Project perimeter can not be deleted by user.", MsgBoxStyle.OkOnly, MyProgName & ": Message")
            Return
        End If

        ' Both branches remove the same index from LST, P3D and iPerOriginal to keep them
        ' parallel, then select I - 1, the new last item.
        If X = I Then
            LST.Items.RemoveAt(X)
            P3D.RemoveAt(X)
            Array_RemoveItem(iPerOriginal, X)
            LST.SelectedIndex = I - 1
        Else
            P3D.RemoveAt(X)
            Array_RemoveItem(iPerOriginal, X)
            LST.Items.RemoveAt(X)
            LST.SelectedIndex = I - 1
        End If
    End Sub

    ''' <summary>
    ''' An empty name is stored as a single space, and the list entry is refreshed to show the new
    ''' name.
    ''' </summary>
    Private Sub TXT_NameVAL(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")

        Dim s As String
        Dim X As Integer
        Try
            X = LST.SelectedIndex
            If TXT_Name.Text <> "" Then
                s = TXT_Name.Text
                P3D(X).Name = s
            Else
                P3D(X).Name = " "
            End If

            LST.Items(X) = P3D(X).Name
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the selected perimeter's whole point list from the grid. Rows.Count minus 2 skips
    ''' the grid's trailing uncommitted new row, e.g. three points plus the new row gives LA = 2.
    ''' </summary>
    Private Sub DGR_Validated(sender As Object, e As EventArgs) Handles DGR.Validated
        Try
            Dim X As Integer = LST.SelectedIndex

            Dim LA As Integer = DGR.Rows.Count
            LA -= 2
            If LA < 0 Then Exit Sub

            Dim I As Integer, J As Integer

            P3D(X).PTS.Clear()
            For I = 0 To LA
                Dim wpInfo As New PerimeterPointInfo

                Dim s As String = CStr(DGR.Item(0, I).Value)

                Dim N1 As Integer = 0
                ' Fixed nodes are searched before variable ones and the first name match wins, so
                ' duplicate names resolve to the lowest index.
                For J = 0 To Project3D.NODES.Count - 1
                    If s = "F: " & Project3D.NODES(J).Name Then
                        N1 = J
                        wpInfo.IsVAR = False
                        wpInfo.NodeTAG = Project3D.NODES(J).TAG
                        GoTo NP
                    End If
                Next
                For J = 0 To Project3D.NODES_VAR.Count - 1
                    If s = "V: " & Project3D.NODES_VAR(J).Name Then
                        N1 = J
                        wpInfo.IsVAR = True
                        wpInfo.NodeTAG = Project3D.NODES_VAR(J).TAG
                        GoTo NP
                    End If
                Next
                ' The separator entry maps to variable node 0; any other unmatched text keeps N1 =
                ' 0 with no tag set.
                If s = "- Variable Nodes -" Then
                    N1 = 0
                    wpInfo.IsVAR = True
                End If
NP:
                wpInfo.N1 = N1

                s = CStr(DGR.Item(1, I).Value)
                Dim LL As Double = 0.0
                ' Unparsable or empty offsets are stored as 0.0 instead of rejecting the row.
                Try
                    LL = CDbl(s)
                Catch ex As Exception
                    LL = 0.0
                End Try
                wpInfo.OFF = LL

                P3D(X).PTS.Add(wpInfo)
            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CHK_IsOpenValidated(sender As Object, e As EventArgs) Handles CHK_IsOpen.Validated
        Try
            Dim X As Integer = LST.SelectedIndex
            P3D(X).IsOpen = CHK_IsOpen.Checked
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Try
            Dim X As Integer = LST.SelectedIndex
            If X < 0 Then Exit Sub
            Update_Pform(P3D(X), Project3D)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' VoiceOffForForm is raised while the form is loaded and cleared when it is hidden, since Hide
    ''' rather than Close ends the dialog.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then
            VoiceOffForForm = False
        End If
    End Sub


#Region "indexes"
    ''' <summary>
    ''' Index arrays filled by Examine3D_PassOriginalIndexes and handed back unchanged, apart from
    ''' iPerOriginal edits, to Examine3D_Items on OK.
    ''' </summary>
    Private iOriginal() As Integer
    Private iOriginalV() As Integer

    Private iPerOriginal() As Integer
    Private iWallPerOriginal() As Integer
    Private iSurOriginal() As Integer
    Private iWalesOriginal() As Integer
#End Region
    ''' <summary>
    ''' Order matters: the perimeters are copied back before Examine3D_Items reconciles all project
    ''' items, and the database reference is set before the model refreshes that may allocate
    ''' entities.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetValues = True

        Try
            GetMyVALS(Project3D.Perimeters3D)
        Catch ex As Exception

        End Try
        Try
            Project3D.Examine3D_Items(Project3D.NODES, Project3D.NODES_VAR, iOriginal, iOriginalV, iPerOriginal, iWallPerOriginal, iSurOriginal, iWalesOriginal,
                                  Project3D.Perimeters3D, Project3D.Surfaces3D, Project3D.Struts3D, Project3D.WallPerimeters, Project3D.WaleSegments, True, False)
        Catch ex As Exception

        End Try

        ' Make sure new entities goes to the right project
        DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB

        ' Update model graphics (for the new allocated entities)
        Project3D.UpdateNodesInModel()
        Project3D.UpdateSurfacesInModel()
        Project3D.UpdateAllInModel(True)

        ' Hiding ends ShowDialog in the constructor while keeping the form object and GetValues
        ' readable.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Nothing from P3D is written back, so the project keeps its perimeters as they were before
    ''' the dialog opened.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()

        DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
    End Sub

    ''' <summary>
    ''' Reversing the point order flips the perimeter's direction; the grid is then reloaded to show
    ''' the new order.
    ''' </summary>
    Private Sub BTN_Reverse_Click(sender As Object, e As EventArgs) Handles BTN_Reverse.Click
        Try
            Dim X As Integer = LST.SelectedIndex
            Call P3D(X).PTS.Reverse()
            LST.SelectedIndex = X
            Update_Pform(P3D(X), Project3D)
        Catch ex As Exception

        End Try
    End Sub


#Region "Import from file"
    Private Sub BTN_ImportFromFile_Click(sender As Object, e As EventArgs) Handles BTN_ImportFromFile.Click
        OpenFileDialog1.Filter = "(*.TXT)|*.TXT"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Imports the file's points into the currently selected perimeter of the working copy. The
    ''' node lists are rebuilt first because the import may create nodes the combo column does not
    ''' yet contain.
    ''' </summary>
    Private Sub openOk(sender As Object, e As CancelEventArgs) Handles OpenFileDialog1.FileOk
        Dim FN As String = OpenFileDialog1.FileName
        If My.Computer.FileSystem.FileExists(FN) Then

            Try
                Dim X As Integer = LST.SelectedIndex

                Project3D.ImportPerimeter3DfromTabtoPerimeter(FN, X, P3D)

                Update_NodeLists(Project3D.NODES, Project3D.NODES_VAR)
                Update_Pform(P3D(X), Project3D)

            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": Error importing file")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Perimeters the DXF import appends beyond the current list are added to LST, and the last
    ''' appended one becomes selected; with none appended the previous selection is restored.
    ''' </summary>
    Private Sub BTN_IMPORT_DXF_Click(sender As Object, e As EventArgs) Handles BTN_IMPORT_DXF.Click
        Try
            Dim X As Integer = LST.SelectedIndex

            Project3D.ImportPerimeters3DfromDXF("Layername", P3D, True)


            Update_NodeLists(Project3D.NODES, Project3D.NODES_VAR)

            If P3D.Count > LST.Items.Count Then
                For i As Integer = LST.Items.Count To P3D.Count - 1
                    LST.Items.Add(P3D(i).Name)
                    X = i
                Next
            End If
            LST.SelectedIndex = X

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": Error importing file")
        End Try
    End Sub

#End Region

#Region "Localization"

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

#End Region
End Class
End Namespace
