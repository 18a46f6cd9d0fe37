' Lists steel grades whose yield stresses are held in MPa, showing each one converted to the
' project's Fy unit. The constructor blocks until the dialog is hidden and leaves the chosen
' grade's converted value in valFy.
Namespace DEEPEX2014
''' <summary>
''' Picks a steel grade for a beam; valFy is its published minimum yield stress in the project's
''' stress unit (0 when cancelled). The constructor shows the dialog.
''' </summary>
Partial Public Class FRM_SteelBeam_Mat

    Public valFy As Double = 0
    ''' <summary>
    ''' Kept parallel to LST's rows, because AddGrade appends to both and a row index then picks its
    ''' MPa value.
    ''' </summary>
    Private FyMPa As New List(Of Double)
    Private UnitFy As String = "MPa"

    Public Sub New()
        InitializeComponent()
        Try
            ' Falls back to MPa when the unit is Nothing or cannot be read.
            UnitFy = If(Project3D.GeneralInfo.UnitFy, UnitFy)
        Catch ex As Exception
        End Try
        LST.Columns(1).Text = "Fy (" & UnitFy & ")"
        AddGrade("ASTM A36", 250)
        AddGrade("ASTM A53 Gr. B", 240)
        AddGrade("ASTM A252 Gr. 2", 241)
        AddGrade("ASTM A252 Gr. 3", 310)
        AddGrade("ASTM A500 Gr. B (round)", 290)
        AddGrade("ASTM A500 Gr. C (round)", 317)
        AddGrade("ASTM A572 Gr. 50", 345)
        AddGrade("ASTM A572 Gr. 60", 415)
        AddGrade("ASTM A572 Gr. 65", 450)
        AddGrade("ASTM A588", 345)
        AddGrade("ASTM A690", 345)
        AddGrade("ASTM A992", 345)
        AddGrade("EN S235", 235)
        AddGrade("EN S275", 275)
        AddGrade("EN S355", 355)
        AddGrade("EN S430GP (sheet piles)", 430)
        AddGrade("EN S460", 460)
        Me.ShowDialog()
    End Sub

    ''' <summary>MPa converted to the project's unit.</summary>
    Private Function ToUnit(ByVal MPa As Double) As Double
        ' The match ignores case, and any other unit keeps the MPa value; for example, 345 MPa
        ' gives 50.0 in ksi and 35180 in t/m2.
        Select Case UnitFy.ToLower
            Case "ksi" : Return Math.Round(MPa / 6.894757, 1)
            Case "t/m2" : Return Math.Round(MPa * 101.9716, 0)
            Case Else : Return MPa
        End Select
    End Function

    Private Sub AddGrade(ByVal Nam As String, ByVal MPa As Double)
        FyMPa.Add(MPa)
        Dim it As New ListViewItem(Nam)
        it.SubItems.Add(ToUnit(MPa).ToString)
        LST.Items.Add(it)
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click, LST.DoubleClick
        ' With no row selected, valFy keeps its current value and the dialog still closes; a
        ' double-click on the list takes the same path.
        If LST.SelectedIndices.Count > 0 Then valFy = ToUnit(FyMPa(LST.SelectedIndices(0)))
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        valFy = 0
        Me.Hide()
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
