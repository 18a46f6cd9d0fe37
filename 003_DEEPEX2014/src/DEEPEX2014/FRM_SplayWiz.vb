' A modal dialog collects a splay section index, a strut section index and a splay offset, and
' returns them through public fields. The constructor fills both combo boxes from
' Project3D.Struts, blocks in ShowDialog, and copies the choices only if the OK handler set
' GetVals before hiding. The splay button opens FRM_Struts and refills both lists, clamping each
' previous selection to the new upper bound.
Namespace DEEPEX2014
Public Class FRM_SplayWiz
    Public SplaySection As Integer = 0
    Public StrutSection As Integer = 0
    Public SplayOffset As Double = 12.5
    Public GetVals As Boolean
    Friend Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        If Project3D.GeneralInfo.UnitSystem > 1 Then SplayOffset = 4
        TXT_SplayOffset.Text = SplayOffset

        UpdateStrutSections(0, CBX_SPLAYS, 0)
        UpdateStrutSections(0, CBX_STRUT, 0)

        ' ShowDialog returns once either button hides the form, so the reads below run only after
        ' the user has finished.
        Me.ShowDialog()
        If GetVals = True Then
            SplaySection = CBX_SPLAYS.SelectedIndex
            StrutSection = CBX_STRUT.SelectedIndex
            ' Text that does not parse as a number keeps the default offset.
            Dim ParsedOffset As Double
            If Double.TryParse(TXT_SplayOffset.Text, ParsedOffset) Then SplayOffset = ParsedOffset
        End If
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' IsHYD picks the source list: 1 for hydraulic struts, 0 for the Struts array, 2 for timber
    ''' sections. Any earlier selection is then replaced by MySPIndex, or by 0 when it is past the
    ''' end. With an empty source MaxSecIndex is -1, so setting index 0 throws and the catch leaves
    ''' the box empty.
    ''' </summary>
    Private Sub UpdateStrutSections(ByRef IsHYD As Integer, ByRef CBX As ComboBox, ByRef MySPIndex As Integer)
        CBX.Items.Clear()
        Dim MaxSecIndex As Integer
        Try
            Select Case IsHYD
                Case 1
                    MaxSecIndex = (Project3D.HydraulicStruts.Count - 1)
                    For i = 0 To MaxSecIndex
                        CBX.Items.Add(Project3D.HydraulicStruts(i).Name)
                    Next
                    CBX.SelectedIndex = 0
                Case 0
                    MaxSecIndex = Project3D.Struts.GetUpperBound(0)
                    For i = 0 To MaxSecIndex
                        CBX.Items.Add(Project3D.Struts(i).Name)
                    Next
                Case 2
                    MaxSecIndex = Project3D.TimberStrutSections.Count - 1
                    For i = 0 To MaxSecIndex
                        CBX.Items.Add(Project3D.TimberStrutSections(i).Name)
                    Next
                    CBX.SelectedIndex = Math.Max(Project3D.TimberStrutSections.Count - 3, 0)
            End Select
            If MySPIndex <= MaxSecIndex Then
                CBX.SelectedIndex = MySPIndex
            Else
                CBX.SelectedIndex = 0
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_SPLAY_Click(sender As Object, e As EventArgs) Handles BTN_SPLAY.Click
        Dim MySPIndex = Me.CBX_SPLAYS.SelectedIndex
        Dim MyStrutIndex = Me.CBX_STRUT.SelectedIndex
        Dim frm As New FRM_Struts(MySPIndex, False)
        If frm.GetValues Then
            ' If the edit shrinks the array to three entries (upper bound 2), an old index of 4
            ' becomes 2.
            MySPIndex = Math.Min(MySPIndex, Project3D.Struts.GetUpperBound(0))
            UpdateStrutSections(0, CBX_SPLAYS, MySPIndex)

            MyStrutIndex = Math.Min(MyStrutIndex, Project3D.Struts.GetUpperBound(0))
            UpdateStrutSections(0, CBX_STRUT, MyStrutIndex)

        End If
    End Sub
End Class
End Namespace
