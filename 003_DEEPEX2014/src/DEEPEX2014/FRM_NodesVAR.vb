' A modal editor for the project's variable nodes. The parameterless constructor fills a private
' working list from Project3D.NODES_VAR, shows name, X and Y in DGR and the selected node's Z
' values in DGR_Z, then opens itself as a dialog. Grid events keep the working list and iOriginalV
' in step as rows are selected, added, removed or edited. After the dialog closes, the project
' list is rewritten and the model refreshed only if OK set GetValues. Otherwise the tag counter is
' put back to its value from before editing.
Namespace DEEPEX2014
Public Class FRM_NodesVAR
  Dim SLDATA As New DataTable

  ''' <summary>
  ''' Set only by the OK button, and read once ShowDialog returns to decide whether the edits are
  ''' committed.
  ''' </summary>
  Public GetValues As Boolean = False

  ''' <summary>
  ''' MyCellY holds the DGR row of the node whose Z values are shown in DGR_Z.
  ''' </summary>
  Dim MyCellX As Integer
  Dim MyCellY As Integer

  Dim MyN1 As Integer
  Dim nST As Integer
  ''' <summary>
  ''' The working list edited by the grids; the project list is not written until OK.
  ''' </summary>
  Dim NDS_VAR As New List(Of NODE_VAR)

  ''' <summary>
  ''' True while rows are filled from code, so the RowsAdded, CurrentCellChanged and Validated
  ''' handlers ignore those rows instead of treating them as user edits.
  ''' </summary>
  Dim InitADD As Boolean = True

  ''' <summary>
  ''' Filled by Project3D.Examine3D_PassOriginalIndexes. iOriginalV is grown and shrunk with NDS_VAR
  ''' so its entries stay parallel to the nodes.
  ''' </summary>
  Dim iOriginal() As Integer
  Dim iOriginalV() As Integer
  Dim iPerOriginal() As Integer
  Dim iWallPerOriginal() As Integer
  Dim iSurOriginal() As Integer
  Dim iWalesOriginal() As Integer

  ''' <summary>
  ''' Opens no editor: it only initialises the controls and the locale, then records the form in the
  ''' given XML document.
  ''' </summary>
  Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
    InitializeComponent()
    '----------------------------------------------------------------Locale
    Call InitFormLocale()
    AddControlFormToXml(Me, xDoc, node) ' add control/form to XML
  End Sub

  Public Sub New()
    InitializeComponent()
    '----------------------------------------------------------------Locale
    Call InitFormLocale()

    ' Saved so that a cancelled session can restore the tag counter.
    Dim NextTag As Integer = NODE_VAR.CounterNextTag
    Try
      'be careful the nodes will be cloned
      Dim M As Integer = Project3D.NODES_VAR.Count - 1
      For I As Integer = 0 To M
        ' The working list holds the results of Clone(True), not the project's entries, and the
        ' project list is rebuilt only on OK.
        NDS_VAR.Add(Project3D.NODES_VAR(I).Clone(True))
      Next


    Catch ex As Exception

    End Try
    Project3D.Examine3D_PassOriginalIndexes(iOriginal, iOriginalV, iPerOriginal, iSurOriginal, iWallPerOriginal, iWalesOriginal)

    Try
      Update_NodeList(DGR, NDS_VAR)
    Catch ex As Exception

    End Try

    Try
      ' Shows the first node's Z values; with no nodes, NDS_VAR(0) throws and DGR_Z stays empty.
      Update_NodeZ(DGR_Z, NDS_VAR(0))
    Catch ex As Exception

    End Try


    Try
      MyCellX = 0
      MyCellY = 0

    Catch ex As Exception

    End Try
    ' Blocks until OK or Cancel hides the form; everything below runs after the dialog closes.
    Me.ShowDialog()

    If GetValues Then
      Try
        Dim M As Integer = NDS_VAR.Count - 1
        Try
          Project3D.NODES_VAR.Clear()
          For I As Integer = 0 To M
            Project3D.NODES_VAR.Add(NDS_VAR(I).Clone(True))
          Next
        Catch ex As Exception

        End Try
      Catch ex As Exception

      End Try

      Try
        ' Tags are matched to indexes before the model is refreshed from the new list.
        Project3D.SetPointInfoIndexesFromTags()
        Project3D.HandleItemsWithoutMatchingTags()
      Catch ex As Exception

      End Try

      Project3D.UpdateNodesInModel()
      Project3D.UpdateSurfacesInModel()
      Project3D.UpdateAllInModel(True)
    Else
      ' Cancelled, so the counter returns to its value from before the dialog.
      NODE_VAR.CounterNextTag = NextTag

    End If
    Me.Hide()

  End Sub

  Private Sub Update_NodeList(ByRef DT As DataGridView, ByRef NDS As List(Of NODE_VAR))

    DT.Rows.Clear()
    Try
      Dim M As Integer = NDS.Count - 1
      InitADD = True
      Dim R As DataRow
      For I As Integer = 0 To M
        DT.Rows.Add(R)
      Next
      For I As Integer = 0 To M
        DT(0, I).Value = NDS(I).Name
        DT(1, I).Value = NDS(I).X
        DT(2, I).Value = NDS(I).Y
      Next
      InitADD = False
    Catch ex As Exception

    End Try
    InitADD = False

  End Sub


  Private Sub Update_NodeZ(ByRef DT As DataGridView, ByRef NDS As NODE_VAR)

    DT.Rows.Clear()
    Try
      ' One DGR_Z row per Z element, headed by its index; a Z upper bound of 2 gives rows 0, 1 and
      ' 2. If Z is Nothing, the call throws and the grid is left empty.
      Dim M As Integer = NDS.Z.GetUpperBound(0)
      Dim R As DataRow
      For I As Integer = 0 To M
        DT.Rows.Add(R)
        DT.Rows(I).HeaderCell.Value = I.ToString
      Next
      For I As Integer = 0 To M
        DT(0, I).Value = NDS.Z(I)

      Next
    Catch ex As Exception

    End Try

  End Sub

  Private Sub DGR_ChangeCell(sender As Object, e As EventArgs) Handles DGR.CurrentCellChanged
    Dim R As Integer

    ' Outside bulk filling, selecting a DGR row shows that node's Z values.
    If Not InitADD Then
      R = DGR.CurrentRow.Index
      If MyCellY <> R Then

        Try

        Catch ex As Exception

        End Try
      End If
      Try
        MyCellY = R
        Update_NodeZ(DGR_Z, NDS_VAR(R))
      Catch ex As Exception

      End Try
      R = R

    End If
  End Sub

  Private Sub DGR_ADD_ROW(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles DGR.RowsAdded
    Dim N As Integer
    If Not InitADD Then
      Try
        ' A user-added row creates a node named after the new count. With 3 nodes, N is 2, so
        ' "NV3" is added at index 3 with a one-element Z and becomes the node shown in DGR_Z.
        N = NDS_VAR.Count - 1
        Dim ND As New NODE_VAR(True)
        ND.Name = "NV" & (N + 1).ToString
        ReDim ND.Z(0)
        NDS_VAR.Add(ND)
        MyCellY = N + 1

      Catch ex As Exception

      End Try
      Try
        Call Update_DGR_Row(N + 1, NDS_VAR(N + 1))
      Catch ex As Exception

      End Try
      ReDim Preserve iOriginalV(N + 1)
      ' -1 marks a node that has no original index.
      iOriginalV(N + 1) = -1
    End If
  End Sub

  Private Sub DGR_DEL_ROW(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles DGR.RowsRemoved
    Dim N As Integer
    Dim R As Integer
    If Not InitADD Then

      Try
        R = e.RowIndex
        N = NDS_VAR.Count - 1
        ' The node removed is the one at the removed row's index, and iOriginalV is kept in
        ' step.
        NDS_VAR.RemoveAt(R)
        ' If the last row was removed, the selection moves to the row above it; otherwise it stays
        ' on the index the next row slid into. With 5 nodes, N is 4, so removing row 4 gives
        ' MyCellY 3.
        If R = N Then
          MyCellY = N - 1
        Else
          MyCellY = R
        End If
        Call Array_RemoveItem(iOriginalV, R)

      Catch ex As Exception

      End Try

      Try
        Update_NodeZ(DGR_Z, NDS_VAR(MyCellY))
      Catch ex As Exception

      End Try
    End If

  End Sub


  Private Sub Update_DGR_Row(ByRef n As Integer, ByRef ND As NODE_VAR)
    Try
      DGR(0, n).Value = ND.Name
      DGR(1, n).Value = ND.X
      DGR(2, n).Value = ND.Y
    Catch ex As Exception

    End Try
    Try
      Update_NodeZ(DGR_Z, ND)
    Catch ex As Exception

    End Try
  End Sub

  Private Sub DGRZ_Validated(sender As Object, e As EventArgs) Handles DGR_Z.Validated

    Dim I As Integer

    Try
      Dim N As Integer = DGR.CurrentRow.Index

      ' DGR's last row is the new-row placeholder, so minus 2 is the last real index; if that row
      ' has no node yet, one is appended first.
      Dim nND As Integer = DGR.Rows.Count - 2
      If NDS_VAR.Count - 1 < nND Then
        NDS_VAR.Add(New NODE_VAR(True) With {.Name = "NV" & nND.ToString})
      End If


      'Name is in DGR() and DGR_Z doesn't contain valid data for that
      Dim N1 As Integer = DGR_Z.Rows.Count - 2
      ReDim NDS_VAR(N).Z(N1)
      For I = 0 To N1
        NDS_VAR(N).Z(I) = CType(DGR_Z(0, I).Value, Double)
      Next
      I = I

    Catch ex As Exception

    End Try

  End Sub
  Private Sub DGR_VALIDATED(sender As Object, e As EventArgs) Handles DGR.Validated
    Dim I As Integer
    Dim nND As Integer
    If Not InitADD Then
      Try
        ' Copies name, X and Y from every real DGR row into the matching node. A failed conversion
        ' is swallowed, leaving that node only partly updated.
        nND = DGR.Rows.Count - 2
      Catch ex As Exception
        nND = 0
      End Try

      Dim nND2 As Integer
      Try
        nND2 = NDS_VAR.Count - 1
      Catch ex As Exception

      End Try
      For I = 0 To nND
        Try
          If NDS_VAR(I) Is Nothing Then NDS_VAR(I) = New NODE_VAR(True)
          NDS_VAR(I).Name = CType(DGR(0, I).Value, String)
          NDS_VAR(I).X = CType(DGR(1, I).Value, Double)
          NDS_VAR(I).Y = CType(DGR(2, I).Value, Double)
        Catch ex As Exception

        End Try
      Next

    End If
  End Sub


  Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
    GetValues = True
    ' Hiding the form returns control from ShowDialog to the constructor.
    Me.Hide()

  End Sub

  Private Sub GetNODES(ByRef N() As NODE_VAR)

    Try
      Dim I As Integer
      Dim N2 As Integer = DGR.Rows.Count - 2
      For I = 0 To N2
        ' Scanning stops at the first empty name, and that row's index becomes the upper bound.
        If DGR(0, I).Value = "" Then
          N2 = I
          Exit For
        End If
      Next

      ReDim N(N2)
      For I = 0 To N2
        N(I).Name = DGR(0, I).Value
        N(I).X = CType(DGR(1, I).Value, Double)
        N(I).Y = CType(DGR(2, I).Value, Double)
      Next


    Catch ex As Exception
      N = Nothing
    End Try

  End Sub

  Private Sub GetZtoNodes(ByRef ND As NODE_VAR)
    Try
      Dim I As Integer
      Dim N2 As Integer = DGR.Rows.Count - 2
      For I = 0 To N2
        ' Reads DGR column 0 as Z values, up to the first empty cell.
        If DGR(0, I).Value = "" Then
          N2 = I
          Exit For
        End If
      Next
      ReDim Preserve ND.Z(N2)
      For I = 0 To N2
        ND.Z(I) = CType(DGR(0, I).Value, Double)
      Next
    Catch ex As Exception
      ND.Z = Nothing
    End Try


  End Sub

  Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
    ' GetValues stays False, so the constructor discards the edits.
    Me.Hide()
  End Sub

  Private Sub InitFormLocale()
    Call MOD_Localization.InitFormLocale(Me)
  End Sub

  ''' <summary>
  ''' Turn off voice control when form is loading
  ''' </summary>
  ''' <param name="sender">The Form</param>
  ''' <param name="e">Ignored</param>
  Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
    VoiceOffForForm = True
  End Sub


  ''' <summary>
  ''' WHen form becomes invisible, re-enable voice control
  ''' </summary>
  ''' <param name="sender">A visible false form</param>
  ''' <param name="e">Ignored</param>
  Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

    If Not Me.Visible Then
      VoiceOffForForm = False
    End If
  End Sub


End Class
End Namespace
