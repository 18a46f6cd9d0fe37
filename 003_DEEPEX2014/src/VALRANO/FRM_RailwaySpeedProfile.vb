' Edits a RailwaySpeedProfile in a modal dialog that runs entirely from the constructor. Unit
' labels are set from the project's unit system, the text boxes and cant grid are filled from the
' profile, and the form is shown. OK sets GetVals and hides the form, while Cancel only hides it.
' Only when GetVals is true are the fields written back, and GetFRM re-sorts the cant points after
' copying them.
Namespace DEEPEX2014
Public Class FRM_RailwaySpeedProfile

    Friend Sub New(ByRef o As RailwaySpeedProfile)

        ' This call is required by the designer.
        InitializeComponent()

        updateMyUNits(Project3D.GeneralInfo)

        UpdateFRM(o)

        ' ShowDialog blocks until a button hides the form or it is closed, so the lines below run
        ' once the user has answered.
        Me.ShowDialog()

        If (Me.GetVals) Then
            ' A trial on a copy first, so text that cannot be converted throws before o changes.
            GetFRM(o.Clone)
            GetFRM(o)
        End If


    End Sub


    Private Sub updateMyUNits(ByRef MyI As ProjectInformation)
        Dim U As String = " (mm)"
        ' Imperial gives speeds in mph and cant in inches, and any other unit system gives kmh and
        ' millimetres. Length labels use UnitL either way.
        If MyI.UnitSystem = UnitSystemEnum.imperial1 Then
            LAB_S1.Text = "mph"
            U = " (in)"
        Else
            LAB_S1.Text = "kmh"
        End If

        LAB_S2.Text = LAB_S1.Text
        LAB_S3.Text = LAB_S1.Text

        LAB_S3.Text = LAB_S1.Text
        LAB_S4.Text = LAB_S1.Text

        LAB_A1.Text = MyI.UnitL & "/sec2"
        LAB_A2.Text = LAB_A1.Text
        LAB_J1.Text = MyI.UnitL & "/sec3"
        LAB_J2.Text = LAB_J1.Text
        LAB_L1.Text = MyI.UnitL

        ' Appends to the current header text; this runs once, from the constructor, so each header
        ' gets one suffix.
        COL_Cant.HeaderText = COL_Cant.HeaderText & U
        COL_Radius.HeaderText = COL_Radius.HeaderText & " (" & MyI.UnitL & ")"
    End Sub

    Private Sub UpdateFRM(ByRef o As RailwaySpeedProfile)
        TXT_Name.Text = o.Name

        TXT_Acceleration.Text = o.Acceleration

        TXT_atcnInitial.Text = o.atcnInitial

        TXT_DwellTime.Text = o.DwellTime

        TXT_DwellMajorStations.Text = o.DwellTimeMajorStation

        TXT_JerkBasic.Text = o.JerkBasic

        TXT_JerkLimit.Text = o.jerkLimit

        TXT_LayoverTime.Text = o.LayoverTime

        TXT_MinRadius.Text = o.MinRadius

        TXT_MinSpeedCurves.Text = o.MinSpeedCurves

        TXT_SPeedEntranceStation.Text = o.SpeedEntranceStation

        TXT_SpeedManoeuvresAtStations.Text = o.SpeedManoeuvresAtStations

        TXT_SpeedOperationalInterstation.Text = o.SpeedOperationalInterstation

        UpdateDGV(o, DGV)

    End Sub


    Private Sub UpdateDGV(ByRef o As RailwaySpeedProfile, ByRef D As DataGridView)
        D.Rows.Clear()
        ' Starts at -1 because each pass increments before adding, so the first point fills row 0.
        Dim I As Integer = -1
        For Each C As Dpoint In o.CANTSETTINGS
            I = I + 1
            D.Rows.Add()
            D.Item(0, I).Value = C.X
            D.Item(1, I).Value = C.Y
        Next

    End Sub

    Private Sub GetDGV(ByRef o As RailwaySpeedProfile, ByRef D As DataGridView)
        ' Clearing first lets the grid fully replace the settings, so an empty grid leaves no cant
        ' points.
        o.CANTSETTINGS.Clear()
        For I As Integer = 0 To D.Rows.Count - 1
            Dim C As Dpoint

            ' The grid's placeholder row for new entries is skipped, so it never becomes a point.
            If D.Rows(I).IsNewRow = False Then
                C = New Dpoint

                C.X = D.Item(0, I).Value
                C.Y = D.Item(1, I).Value

                o.CANTSETTINGS.Add(C)

            End If

        Next

    End Sub

    Private Sub GetFRM(ByRef o As RailwaySpeedProfile)
        o.Name = TXT_Name.Text

        o.Acceleration = TXT_Acceleration.Text

        o.atcnInitial = TXT_atcnInitial.Text

        o.DwellTime = TXT_DwellTime.Text

        o.DwellTimeMajorStation = TXT_DwellMajorStations.Text

        o.JerkBasic = TXT_JerkBasic.Text

        o.jerkLimit = TXT_JerkLimit.Text

        o.LayoverTime = TXT_LayoverTime.Text

        o.MinRadius = TXT_MinRadius.Text

        o.MinSpeedCurves = TXT_MinSpeedCurves.Text

        o.SpeedEntranceStation = TXT_SPeedEntranceStation.Text

        o.SpeedManoeuvresAtStations = TXT_SpeedManoeuvresAtStations.Text

        o.SpeedOperationalInterstation = TXT_SpeedOperationalInterstation.Text

        GetDGV(o, DGV)

        ' Runs after GetDGV, so the sort sees the cant points just copied from the grid.
        o.SortCantRadii()

    End Sub
    ''' <summary>
    ''' False until OK is clicked; the constructor reads it after ShowDialog to decide whether to
    ''' save.
    ''' </summary>
    Public GetVals As Boolean

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        GetVals = True
        Me.Hide()

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' GetVals stays False, so the constructor writes nothing back.
        Me.Hide()

    End Sub
End Class
End Namespace
