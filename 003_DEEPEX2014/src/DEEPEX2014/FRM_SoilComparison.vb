' Shows a modal grid comparing two soil lists parameter by parameter, and lets the user tick rows
' whose new soil replaces the old one. The constructor hands both lists and the private fields to
' Soil.CopyArray, fills the table from the fields, then opens the dialog itself, so creating the
' form blocks until it closes. Only when GetVals is set is v1 copied back into the caller's first
' list.
Namespace DEEPEX2014
Public Class FRM_SoilComparison

    Private v1 As List(Of Soil)
    Private v2 As List(Of Soil)

    Friend Sub New(ByRef val1 As List(Of Soil), ByRef val2 As List(Of Soil), ByRef MsgTitle As String)

        ' This call is required by the designer.
        InitializeComponent()
        Me.ShowInTaskbar = False

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = Me.Text & MsgTitle

        ' Edits are made on v1 and reach val1 only through the copy in ShowDialogSafe.
        Call Soil.CopyArray(val1, v1, True, False)
        Call Soil.CopyArray(val2, v2, True, False)

        PopulateSoilComparisonTable(v1, v2, dgvSoilComparison)
        ' When the constructor runs off the form's thread, Invoke moves the modal display onto it;
        ' either way ShowDialogSafe receives val1.
        If Me.InvokeRequired Then
            Dim d As New ShowDialogDelegate(AddressOf ShowDialogSafe)
            Me.Invoke(d, New Object() {val1})
        Else
            ShowDialogSafe(val1)
        End If


    End Sub

    ''' <summary>
    ''' Set by OK and read after the dialog closes.
    ''' </summary>
    Public GetVals As Boolean

    ' Helper method for the form to show dialog with the expected parameter
    Private Sub ShowDialogSafe(ByRef val1 As List(Of Soil))
        ShowDialog()
        If GetVals Then
            Call Soil.CopyArray(v1, val1, True, False)
        End If
    End Sub

    Private Sub PopulateSoilComparisonTable(v1 As List(Of Soil), v2 As List(Of Soil), dgv As DataGridView)
        dgv.Columns.Clear()
        dgv.Rows.Clear()

        Dim paramList As New List(Of String) From {"E", "c", "Su", "FR", "m", "Bond", "RockQu", "ePeak", "eResidual", "RatioResidualReduce"}

        ' Add basic columns
        dgv.Columns.Add("Index", "Soil Index")
        dgv.Columns.Add("SoilType", "Soil Type")

        For Each p In paramList
            dgv.Columns.Add(p & "_v1", p & " (Old)")

            dgv.Columns.Add(p & "_v2", p & " (New)")
            dgv.Columns.Add(p & "_Diff", "Δ " & p & " (%)")

        Next

        dgv.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "ApplyChange", .HeaderText = "✔ Apply?"})

        Dim minCount As Integer = Math.Min(v1.Count, v2.Count)

        ' Rows run from list position 1 to the end of the shorter list, e.g. lists of 4 and 6
        ' soils give rows 1 to 3; the Index cell keeps that position for the OK handler.
        For i = 1 To minCount - 1
            Dim s1 = v1(i)
            Dim s2 = v2(i)

            Dim rowVals As New List(Of Object)
            rowVals.Add(i)
            rowVals.Add(s1.Name)

            For Each p In paramList
                ' Only include rules
                If Not ShouldIncludeParam(s1, p) Then
                    rowVals.Add("—")
                    rowVals.Add("—")
                    rowVals.Add("—")
                    Continue For
                End If

                Dim val1 = GetSoilParam(s1, p)
                Dim val2 = GetSoilParam(s2, p)
                rowVals.Add(Math.Round(val1, 3))
                rowVals.Add(Math.Round(val2, 3))

                ' Percent change from old to new, e.g. 20 to 25 gives 25.0; with an old value of
                ' zero the cell shows 0 if both are zero and 999 otherwise.
                If val1 <> 0 Then
                    Dim diff = (val2 - val1) / val1 * 100
                    rowVals.Add(Math.Round(diff, 1))
                Else
                    rowVals.Add(If(val2 = 0, 0, 999))
                End If
            Next

            rowVals.Add(False)

            dgv.Rows.Add(rowVals.ToArray())
        Next

        For i = 3 To dgv.Columns.Count - 1
            dgv.Columns(i).Width = 50
        Next

        dgv.Columns(1).Width = 100


    End Sub

    Private Function GetSoilParam(s As Soil, paramName As String) As Double
        Select Case paramName.ToLower
            Case "e" : Return s.E
            Case "c" : Return s.c
            Case "su" : Return s.Su
            Case "fr" : Return s.FR
            Case "m" : Return s.m
            Case "bond" : Return s.Bond
            Case "rockqu" : Return s.RockQu
            Case "epeak" : Return s.ePeak
            Case "eresidual" : Return s.eResidual
            Case "ratioresidualreduce" : Return s.RatioResidualReduce
            Case Else : Return 0
        End Select
    End Function

    Private Function GetUnits(paramName As String, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
        Select Case paramName.ToLower
            Case "e" : Return MyI.UnitS
            Case "c" : Return MyI.UnitC
            Case "su" : Return MyI.UnitC
            Case "fr" : Return "deg"
            Case "m" : Return "-"
            Case "bond" : Return MyI.UnitQ
            Case "rockqu" : Return MyI.UnitS
            Case "epeak" : Return "%"
            Case "eresidual" : Return "%"
            Case "res.reduce" : Return "%"
            Case Else : Return 0
        End Select
    End Function
    ''' <summary>
    ''' Su appears only for SoilType 1 when IsUndrainedState(1) holds, Bond and RockQu only for
    ''' types 4 and 5, and the strain-softening values only with UseStrainSoftening; every other
    ''' name is included.
    ''' </summary>
    Private Function ShouldIncludeParam(s As Soil, param As String) As Boolean
        Select Case param.ToLower
            Case "su"
                Return (s.SoilType = 1 AndAlso s.IsUndrainedState(1))
            Case "bond", "rockqu"
                Return (s.SoilType = 5 OrElse s.SoilType = 4)
            Case "epeak", "eresidual", "ratioresidualreduce"
                Return s.UseStrainSoftening
            Case Else
                Return True
        End Select
    End Function

    Private Sub btnApplySelected_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        ' Hiding ends the modal loop, but ShowDialog returns only after this handler finishes, so
        ' ticked rows are replaced in v1 before ShowDialogSafe copies it back.
        Me.Hide()

        For Each row As DataGridViewRow In dgvSoilComparison.Rows
            If Convert.ToBoolean(row.Cells("ApplyChange").Value) Then
                Dim i As Integer = Convert.ToInt32(row.Cells("Index").Value)
                ' Replaces the whole old soil with a clone of the new one, not just the compared
                ' parameters.
                v1(i) = v2(i).Clone(True, False)
            End If
        Next


        MessageBox.Show("Selected soil parameters applied.", "Update Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' Leaves GetVals as it is, so unless it was already set, the caller's list is not changed.
        Me.Hide()
    End Sub

    Private Delegate Sub ShowDialogDelegate(ByRef originalList As List(Of Soil))


End Class
End Namespace
