' A modal dialog that edits one design section's soil nails in a grid and writes them back only
' when OK is pressed. The second constructor copies the section's nails into tempNails, fills the
' grid and blocks in ShowDialog. OK and Cancel only hide the form, and GetVals then tells the
' constructor whether to read the grid back, rebuild the section's nail list and call
' ExamineAllLinks. Reading and cell edits use the row index as the list index, so the add, delete
' and sort handlers keep tempNails and the rows in the same order.
Imports System.Windows.Forms

Namespace DEEPEX2014
Public Class FRM_SoilNailsTables
  ''' <summary>
  ''' Working copies edited by the dialog; the section's own list is untouched until OK.
  ''' </summary>
  Private tempNails As New List(Of SoilNail)
  ''' <summary>
  ''' Set only by OK, so Cancel or closing the window leaves it False and nothing is written back.
  ''' </summary>
  Private GetVals As Boolean
  ''' <summary>
  ''' Stage values passed to the constructor; used only when the first nail is added to an empty
  ''' list.
  ''' </summary>
  Private iStage As Integer
  Private nSTage1 As Integer
  ''' <summary>
  ''' Builds the form and registers its controls with the given XML node; it loads no nails and does
  ''' not show the dialog.
  ''' </summary>
  Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    InitFormLocale()
    AddControlFormToXml(Me, xDoc, node)
    ' Add any initialization after the InitializeComponent() call.

  End Sub
  Private Sub InitFormLocale()
    MOD_Localization.InitFormLocale(Me)
  End Sub

  Public Sub New(ByRef nSectioninput As Integer, ByVal nST As Integer, ByVal iST As Integer)
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    InitFormLocale()
    With MOD_3D_Project.Project3D
      Dim nSectionFirst As Integer = nSectioninput
      ' The edit targets the section returned by GetMyDSparent, which may differ from the index
      ' passed in.
      nSectionFirst = GetMyDSparent(.DesignSections, nSectionFirst)
      ' The tieback items must exist before the grid is filled, because column 1 values use the
      ' same "index: name" text.
      UpdateTBlist()
      iStage = iST
      nSTage1 = nST

      If .DesignSections(nSectionFirst).SoilNails.Count = 0 Then

      Else
        Dim nSSnails As Integer = .DesignSections(nSectionFirst).SoilNails.Count - 1
        For i As Integer = 0 To nSSnails
          ' Each working nail is created blank and then filled by Copy from the section's nail at
          ' the same index.
          tempNails.Add(New SoilNail(0, 0, 0, 0, 0, 0, 0, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem))
          .DesignSections(nSectionFirst).SoilNails(i).Copy(tempNails(i))
        Next
        UpdateNailGrid(tempNails, DataGridView1)
      End If
      ' Blocks until OK or Cancel hides the form.
      ShowDialog()
      If GetVals Then
        GetNailGrid(tempNails, DataGridView1)
        Dim NewNail As New SoilNail(0, 0, 0, 0, 0, 0, 0, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem)

        If tempNails.Count = 0 Then
          .DesignSections(nSectionFirst).SoilNails.Clear()
        Else
          Dim nSSnails As Integer = tempNails.Count - 1
          ' The section's list is rebuilt from scratch, so deletions and reordering made in the
          ' dialog carry over.
          .DesignSections(nSectionFirst).SoilNails.Clear()
          For i As Integer = 0 To nSSnails
            .DesignSections(nSectionFirst).SoilNails.Add(New SoilNail(0, 0, 0, 0, -2, -2, 0, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem))
            tempNails(i).Copy(.DesignSections(nSectionFirst).SoilNails(i))
          Next
        End If
        ExamineAllLinks(nSectionFirst, .DesignSections)
      End If
    End With
  End Sub
  Private Sub UpdateNailGrid(ByRef S As List(Of SoilNail), ByRef D As DataGridView)
    Dim i As Integer
    D.Rows.Clear()
    If S.Count = 0 Then
      Exit Sub
    End If
    Dim nS As Integer = S.Count - 1
    For i = 0 To nS
      D.Rows.Add()
      ' The Tag holds the nail itself, so DGR_Sorted can rebuild tempNails in display order.
      D.Rows(i).Tag = S(i)
      D(0, i).Value = S(i).Name
      ' The "index: name" text matches the COL_SECTION items, and the index is parsed back from
      ' the text before the colon.
      D(1, i).Value = CStr(S(i).TiebackIndex) & ": " & MOD_3D_Project.Project3D.Tiebacks(S(i).TiebackIndex).Name
      D(2, i).Value = Math.Round(S(i).Angle, 3)

      D(3, i).Value = S(i).X
      D(4, i).Value = S(i).Z
      D(5, i).Value = S(i).Lfix
      D(6, i).Value = S(i).Lfree
      D(7, i).Value = S(i).S


    Next
  End Sub
  Private Sub GetNailGrid(ByRef S As List(Of SoilNail), ByRef D As DataGridView)
    Dim i, iS1 As Integer
    iS1 = D.Rows.Count
    iS1 -= 1
    If iS1 < 0 Then
      S.Clear()
      Exit Sub
    End If
    Dim nS As Integer = iS1
    For i = 0 To nS

      ' The blank new-row placeholder has no nail behind it and ends the read.
      If D.Rows(i).IsNewRow Then
        Exit Sub
      End If
      S(i).Name = D(0, i).Value.ToString
      Dim ss As String = D(1, i).Value
      iS1 = ss.IndexOf(":", 0)
      ss = ss.Substring(0, iS1)
      S(i).TiebackIndex = CInt(ss)
      S(i).Angle = D(2, i).Value
      S(i).X = D(3, i).Value
      S(i).Z = D(4, i).Value
      S(i).Lfix = D(5, i).Value
      S(i).Lfree = D(6, i).Value
      S(i).S = D(7, i).Value

      ' X1,Z1 is the end of the free length and X2,Z2 the end of the grouted length, both measured
      ' back from X,Z along Angle in degrees. For example, X=0, Z=0, Angle=10, Lfree=2 and Lfix=5
      ' give X1=-1.970, Z1=-0.347, X2=-6.894 and Z2=-1.216.
      S(i).X1 = S(i).X - S(i).Lfree * Math.Cos(S(i).Angle * Math.PI / 180)
      S(i).Z1 = S(i).Z - S(i).Lfree * Math.Sin(S(i).Angle * Math.PI / 180)
      S(i).X2 = S(i).X - (S(i).Lfree + S(i).Lfix) * Math.Cos(S(i).Angle * Math.PI / 180)
      S(i).Z2 = S(i).Z - (S(i).Lfree + S(i).Lfix) * Math.Sin(S(i).Angle * Math.PI / 180)

    Next
  End Sub
  Private Sub UpdateTBlist()
    ' The number before the colon is the position in Project3D.Tiebacks, which is what a nail's
    ' TiebackIndex refers to.
    For i As Integer = 0 To Project3D.Tiebacks.GetUpperBound(0)

      COL_SECTION.Items.Add(CStr(i) & ": " & Project3D.Tiebacks(i).Name)

    Next
  End Sub

  Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
    GetVals = True
    ' Hiding ends ShowDialog and returns control to the constructor.
    Me.Hide()
  End Sub

  Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
    Me.Hide()
  End Sub


  Private Sub RBTN_New1_Click(sender As Object, e As EventArgs) Handles RBTN_New1.Click
    ' n ends up equal to the current count, which is the index the new nail will get.
    Dim n As Integer = tempNails.Count - 1
    n += 1

    If n = 0 Then
      ' The first nail gets the dialog's stage values and the starter values Lfix 5, Angle 10 and
      ' name N1.
      tempNails.Add(New SoilNail(nSTage1, iStage, 0, 0, -1, -1, 0, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem))
      tempNails(n).Lfix = 5
      tempNails(n).Angle = 10
      tempNails(n).Name = "N1"
    Else
      ' Later nails copy the last one and sit 1 unit lower; with two nails, the new one copies
      ' index 1, is named N3 and has its Z reduced by 1.
      tempNails.Add(New SoilNail(0, 0, 0, 0, -1, -1, 0, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem))
      tempNails(n - 1).Copy(tempNails(n))
      tempNails(n).Name = "N" & CStr(n + 1)
      tempNails(n).Z = tempNails(n).Z - 1
    End If
    ' The whole grid is rebuilt, so the new row gets its Tag and values.
    UpdateNailGrid(tempNails, DataGridView1)
  End Sub

  Private Sub RBTN_Delete1_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click
    Dim R As Integer = If(DataGridView1.CurrentRow Is Nothing, -1, DataGridView1.CurrentRow.Index)
    If R >= 0 Then
      Dim uh As Integer = DataGridView1.Rows.Count - 1
      If uh < 0 Then Exit Sub
      ' The nail is removed before the row, so list and row indices stay in step.
      DeleteSoilNail(tempNails, R)

      DataGridView1.Rows.RemoveAt(R)
    Else
      MsgBox("Please select a soil nail to delete.", MsgBoxStyle.OkOnly, "Note: No item selected")
    End If
  End Sub

  ''' <summary>
  ''' Runs before the grid removes a row the user deletes directly; the grid drops the row itself,
  ''' so only the list entry is removed here, and errors are ignored.
  ''' </summary>
  Private Sub DGR_DeletingRow(ByVal Byvalsender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DataGridView1.UserDeletingRow
    Dim R As Integer = e.Row.Index
    Try
      If R >= 0 Then
        DeleteSoilNail(tempNails, R)
      End If
    Catch ex As Exception

    End Try
  End Sub

  Private Sub DGR_Sorted(sender As Object, e As EventArgs) Handles DataGridView1.Sorted
    Dim sortedNails As New List(Of SoilNail)
    ' Rows without a Tag, such as the new-row placeholder, are skipped.
    For Each r As DataGridViewRow In DataGridView1.Rows
      If r.Tag IsNot Nothing Then sortedNails.Add(CType(r.Tag, SoilNail))
    Next
    tempNails.Clear()
    tempNails.AddRange(sortedNails)
  End Sub

  Private Sub DGR_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
    Dim s As String = ""
    Dim d As Double = 0
    Dim icol As Integer = e.ColumnIndex
    Dim irow As Integer = e.RowIndex
    ' Any earlier error message is cleared before the new value is checked.
    Me.ErrorProvider1.SetError(sender, "")
    Try
      ' A missing value makes ToString throw, which cancels the edit.
      s = e.FormattedValue.ToString
    Catch ex As Exception
      e.Cancel = True
      Me.ErrorProvider1.SetError(sender, ex.Message)
    End Try
    Try
      ' Angle, X, Z, grouted length, free length and spacing must parse as numbers, or the user
      ' cannot leave the cell.
      If icol >= 2 And icol <= 7 Then
        ' Only a failed conversion cancels; zero or negative values pass here and are dealt with
        ' in DGR_CellValidated.
        If CDbl(s) > d Then Exit Sub
      End If
    Catch ex As Exception
      e.Cancel = True
      Me.ErrorProvider1.SetError(sender, ex.Message)
    End Try

  End Sub

  ''' <summary>
  ''' Copies the committed cell into the nail at the same index, then writes the stored value back
  ''' so the cell shows what was kept.
  ''' </summary>
  Private Sub DGR_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValidated
    Dim irow As Integer
    Dim icol As Integer
    Dim d As Double
    Dim dmin As Double = 0
    Try
      irow = e.RowIndex
      icol = e.ColumnIndex
      Select Case icol
        Case 0
          tempNails(irow).Name = sender(0, irow).Value.ToString
          ' An empty name is stored as a single space.
          If tempNails(irow).Name = "" Then tempNails(irow).Name = " "
          DataGridView1(icol, irow).Value = tempNails(irow).Name
        Case 1
          Dim s As String = sender(icol, irow).Value
          Dim nn As Integer = s.IndexOf(":", 0)
          s = s.Substring(0, nn)
          tempNails(irow).TiebackIndex = CInt(s)
          nn = CInt(s)
          ' The cell text is rebuilt from the COL_SECTION item for the parsed index.
          DataGridView1(icol, irow).Value = COL_SECTION.Items(nn).ToString
        Case 2
          tempNails(irow).Angle = CDbl(sender(icol, irow).Value.ToString)
          DataGridView1(icol, irow).Value = tempNails(irow).Angle
        Case 3
          tempNails(irow).X = CDbl(sender(icol, irow).Value.ToString)
          DataGridView1(icol, irow).Value = tempNails(irow).X
        Case 4
          tempNails(irow).Z = CDbl(sender(icol, irow).Value.ToString)
          DataGridView1(icol, irow).Value = tempNails(irow).Z
        Case 5
          ' Grouted length, free length and spacing must be above zero; otherwise, or if parsing
          ' fails, the old value is put back, so an Lfix of 5 edited to 0 shows 5 again.
          d = tempNails(irow).Lfix
          Try
            If CDbl(DataGridView1(icol, irow).Value.ToString) > dmin Then
              tempNails(irow).Lfix = CDbl(sender(icol, irow).Value.ToString)
              DataGridView1(icol, irow).Value = tempNails(irow).Lfix
            Else
              DataGridView1(icol, irow).Value = d
            End If
          Catch ex As Exception
            DataGridView1(icol, irow).Value = d
          End Try
        Case 6
          d = tempNails(irow).Lfree
          Try
            If CDbl(DataGridView1(icol, irow).Value.ToString) > dmin Then
              tempNails(irow).Lfree = CDbl(sender(icol, irow).Value.ToString)
              DataGridView1(icol, irow).Value = tempNails(irow).Lfree
            Else
              DataGridView1(icol, irow).Value = d
            End If
          Catch ex As Exception
            DataGridView1(icol, irow).Value = d
          End Try
        Case 7
          d = tempNails(irow).S
          Try
            If CDbl(DataGridView1(icol, irow).Value.ToString) > dmin Then
              tempNails(irow).S = CDbl(sender(icol, irow).Value.ToString)
              DataGridView1(icol, irow).Value = tempNails(irow).S
            Else
              DataGridView1(icol, irow).Value = d
            End If
          Catch ex As Exception
            DataGridView1(icol, irow).Value = d
          End Try

      End Select
    Catch ex As Exception

    End Try

  End Sub
  Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
    ' The flag is on while the dialog is open and is turned off when OK or Cancel hides it.
    VoiceOffForForm = True
  End Sub

  Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged

    If Not Me.Visible Then
      VoiceOffForForm = False
    End If

  End Sub

End Class
End Namespace
