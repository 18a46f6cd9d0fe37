' A modal dialog that lists the project's design-section warnings in a tree and a grid, shows the
' details of the selected warning, and lets the user apply that warning's recommended action. The
' second constructor builds the tree from Project3D.DesignSections and fills the section combo
' box. It then selects the requested section, which fills the grid, blocks in ShowDialog, and
' afterwards copies UserChangedValueB into the caller's ByRef flag. Level-0 tree nodes are
' sections and their children are warnings, so a child's Parent.Index and its own Index address
' DesignSections(...).MyWarnings(...).
Imports Elegant.Ui

Namespace DEEPEX2014
Public NotInheritable Class FRM_ShowWarnings

    ''' <summary>
    ''' FollowAction receives this flag to record that a recommended action changed project values,
    ''' and the second constructor returns it to the caller once the dialog closes.
    ''' </summary>
    Private UserChangedValueB As Boolean = False

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Call InitFormLocale()
        ' The form is not shown here; its controls are only added under node in xDoc.
        Call AddControlFormToXml(Me, xDoc, node)

    End Sub

    Public Sub New(ShowTableB As Boolean, DS_Index As Integer, ByRef ItemsChangedB As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Call InitFormLocale()

        Call UpdateWarningForm(Project3D.DesignSections)

        Try
            For indDS = 0 To Project3D.DesignSections.GetUpperBound(0)
                CBX_DS.Items.Add(CStr(indDS) + ": " + Project3D.DesignSections(indDS).Name)
            Next
        Catch ex As Exception
        End Try


        Try
            ' Setting SelectedIndex raises CBX_DS_SelectedIndexChanged, which fills the grid for
            ' that section. An out-of-range index throws, the exception is ignored, and the grid
            ' stays empty.
            CBX_DS.SelectedIndex = DS_Index
        Catch ex As Exception
        End Try

        TreeView1.ExpandAll()


        ' This blocks until OK or Cancel hides the form. Both buttons just hide it, so Cancel does
        ' not undo actions already applied.
        Me.ShowDialog()
        ItemsChangedB = UserChangedValueB


    End Sub

    Private Sub UpdateWarningForm(ByRef DS() As DesignSection)

        Try
            MOD_Warnings.WarningsToTreeView(DS, TreeView1)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Each label keeps its prefix in Tag and appends a value, so StageNo 3 gives Tag &amp; "3". A
    ''' negative StageNo, WLindex or Index stands for all or not applicable. WLindex 0 shows Left
    ''' and 1 shows Right; any larger value leaves the wall label as it was.
    ''' </summary>
    Private Sub UpdateWarningTexts(ByRef W As Warning, ByRef DS As DesignSection)

        Try
            LAB_DS.Text = LAB_DS.Tag & DS.Name

            If W.StageNo >= 0 Then
                LAB_StageNo.Text = LAB_StageNo.Tag & W.StageNo
            Else
                LAB_StageNo.Text = LAB_StageNo.Tag & " All"
            End If

            If W.WLindex >= 0 Then
                If W.WLindex = 0 Then
                    LAB_Wall.Text = LAB_Wall.Tag & " Left"
                End If
                If W.WLindex = 1 Then
                    LAB_Wall.Text = LAB_Wall.Tag & " Right"
                End If
            Else
                LAB_Wall.Text = LAB_Wall.Tag & "All"
            End If

            If W.Index >= 0 Then
                Lab_Index.Text = Lab_Index.Tag & " " & W.Index
            Else
                Lab_Index.Text = Lab_Index.Tag & " Not Applicable"
            End If

            TXT_Description.Text = W.Description
            TXT_SuggestAction.Text = W.Recommend


            TXT_Val.Text = " " + W.Value
            TXT_ValRec.Text = " " + W.ValueRec

            LAB_BaseId.Text = LAB_BaseId.Tag & " " & W.BaseID

        Catch ex As Exception
        End Try

    End Sub

    Private Sub TREEview_AfterSelect(sender As Object, e As EventArgs) Handles TreeView1.AfterSelect

        Try
            ' For warning nodes the section index comes from the parent's position rather than
            ' Tag. Lookups are therefore correct only while tree order matches DesignSections and
            ' MyWarnings order.
            Dim level As Integer = TreeView1.SelectedNode.Level
            Dim index_DS As Integer = CInt(TreeView1.SelectedNode.Tag)
            If level > 0 Then
                Dim Index_W As Integer = TreeView1.SelectedNode.Index
                index_DS = TreeView1.SelectedNode.Parent.Index
                UpdateWarningTexts(Project3D.DesignSections(index_DS).MyWarnings(Index_W), Project3D.DesignSections(index_DS))
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub FRM_ShowWarnings_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CBX_DS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DS.SelectedIndexChanged

        Try
            Dim indDS As Integer = CBX_DS.SelectedIndex
            Update_DGV(Project3D.DesignSections(indDS))

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Update_DGV(ByRef DS As DesignSection)

        Try
            DGV.Rows.Clear()
        Catch ex As Exception
        End Try

        ' Returning here leaves the grid cleared for a section with no warnings.
        If DS.MyWarnings.Count = 0 Then
            Return
        End If

        Dim indW As Integer
        Try
            ' Each row is added and filled in the same pass, so row indW matches MyWarnings(indW).
            ' Column 2 shows "All" when the stage number is negative.
            For indW = 0 To DS.MyWarnings.Count - 1
                DGV.Rows.Add()
                DGV.Item(0, indW).Value = DS.MyWarnings(indW).BaseID
                DGV.Item(1, indW).Value = DS.MyWarnings(indW).Subject

                If DS.MyWarnings(indW).StageNo >= 0 Then
                    DGV.Item(2, indW).Value = DS.MyWarnings(indW).StageNo
                Else
                    DGV.Item(2, indW).Value = "All"
                End If

                DGV.Item(3, indW).Value = DS.MyWarnings(indW).Description
                DGV.Item(4, indW).Value = DS.MyWarnings(indW).Recommend
                DGV.Item(5, indW).Value = DS.MyWarnings(indW).ValueRec
            Next
        Catch ex As Exception
        End Try

    End Sub

    Private Sub BTN_FollowRec_Click(sender As Object, e As EventArgs) Handles BTN_FollowRecommend.Click

        Try
            Dim level As Integer = TreeView1.SelectedNode.Level
            Dim index_DS As Integer = CInt(TreeView1.SelectedNode.Tag)
            If level > 0 Then
                Dim Index_W As Integer = TreeView1.SelectedNode.Index
                index_DS = TreeView1.SelectedNode.Parent.Index
                Dim W As Warning = Project3D.DesignSections(index_DS).MyWarnings(Index_W)

                ' The warning is passed to its own FollowAction together with every project
                ' collection and UserChangedValueB, which lets the action edit the project and
                ' flag the change.
                W.FollowAction(Project3D.DesignSections(index_DS).MyWarnings(Index_W),
                                Project3D.DesignSections, Project3D.Soils,
                                Project3D.Struts, Project3D.Slabs,
                                Project3D.Tiebacks, True, UserChangedValueB, Project3D)
                ' Image index 2 marks a resolved warning. The node is found by the section and
                ' warning indices, which again relies on tree order matching the data.
                If Project3D.DesignSections(index_DS).MyWarnings(Index_W).IsResolved Then
                    TreeView1.Nodes(index_DS).Nodes(Index_W).ImageIndex = 2
                    TreeView1.Nodes(index_DS).Nodes(Index_W).SelectedImageIndex = 2
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub


    Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
    End Sub

    Sub Form_loading(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' VoiceOffForForm is set while the form is loaded and cleared again in Form_VisibleChanged
        ' when the form is hidden.
        VoiceOffForForm = True
    End Sub

    Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Not Me.Visible Then
            VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
