' Dialog that copies the waler and strut layout at one support elevation of the current 3D project
' onto other elevations. The elevation constructor fills a combo box and a checked list from the
' same array, in the same order. It then shows the form modally and acts on the user's choice only
' after OK. OK and Cancel both just hide the form, so its control state is still readable
' afterwards, and GetVals tells the two apart. GetReplFrm then reads the radio buttons and passes
' Project3D's wale segments and struts to the SupportLevel replication routines.
Imports DEEPEX2014.MOD_3D_Project
Namespace DEEPEX2014
Public Class FRM_3D_LevelReplicator
    ''' <summary>
    ''' Set only by OK; it stays False after Cancel or closing the window, so no replication runs in
    ''' those cases.
    ''' </summary>
    Public GetVals As Boolean
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>
    ''' ShowDialog blocks, so replication runs inside this constructor once the user dismisses the
    ''' dialog.
    ''' </summary>
    Public Sub New(ByRef MyEL As Double, ByRef ELs() As Double)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        LAB_LEV.Text = MyEL
        UpdateCBXlevels(ELs)
        Me.ShowDialog()
        If GetVals Then GetReplFrm(ELs, MyEL)
    End Sub

    Private Sub RB_One_Level_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_One_Level.CheckedChanged
        CBX_LEVELS.Visible = RB_One_Level.Checked
    End Sub

    Private Sub RB_Selected_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Selected.CheckedChanged
        CLB_Levels.Visible = RB_Selected.Checked
    End Sub
    Private Sub UpdateCBXlevels(ByRef ELS() As Double)
        ' An empty array has upper bound -1, which leaves both lists empty.
        If ELS.GetUpperBound(0) < 0 Then Exit Sub
        For i As Integer = 0 To ELS.GetUpperBound(0)
            ' Items are rounded for display only, e.g. 12.34567 shows as 12.346, and list index i
            ' still maps to ELS(i).
            CBX_LEVELS.Items.Add(Math.Round(ELS(i), 3))
            CLB_Levels.Items.Add(Math.Round(ELS(i), 3))
        Next i
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    Private Sub GetReplFrm(ByRef Els() As Double, ByRef MyEL As Double)
        Dim EL1 As Double
        If RB_One_Level.Checked Then
            If CBX_LEVELS.SelectedIndex >= 0 Then
                ' Takes the unrounded elevation from Els by the combo's index, relying on the fill
                ' order.
                EL1 = Els(CBX_LEVELS.SelectedIndex)
                ' A level equal to the source at three decimals counts as the source level, so
                ' nothing is replicated onto itself.
                If Math.Round(EL1, 3) <> Math.Round(MyEL, 3) Then
                    Project3D_Utilities.SupportLevel.ReplicateWalerSupportLevel(Project3D.WaleSegments, Project3D.Struts3D,
                     MyEL, EL1, Project3D)
                    Exit Sub
                End If
            End If
        End If

        If RB_ALL.Checked Then
            Project3D_Utilities.SupportLevel.ReplicateWalerSupportLevelToAlllevels(Project3D.WaleSegments, Project3D.Struts3D,
                                                                                   MyEL, Els, Project3D)
        End If

        If RB_Selected.Checked Then
            Dim NewList As New List(Of Double)
            For i As Integer = 0 To Els.GetUpperBound(0)
                ' Checked state is read by index, which matches Els because CLB_Levels was filled
                ' in the same order.
                If CLB_Levels.GetItemChecked(i) Then
                    If Math.Round(Els(i), 3) = Math.Round(MyEL, 3) Then Continue For
                    NewList.Add(Els(i))
                End If
            Next
            If NewList.Count > 0 Then
                Project3D_Utilities.SupportLevel.ReplicateWalerSupportLevelToAlllevels(Project3D.WaleSegments,
                                                                                Project3D.Struts3D, MyEL, NewList, Project3D)
            End If

        End If
    End Sub

End Class
End Namespace
