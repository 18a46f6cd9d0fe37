' Lets the user pick a wall, stages and a forecast algorithm for the current design section, and
' stores the choices both in this form's public fields and in Project3D.ForecastOptions. The
' constructor loads the section, and Initialise fills the wall list, restores the saved options
' and shows the form modally, so New returns only after the dialog closes. Selecting a wall
' rebuilds the stage lists from the stages that have inclinometer data (HasInclinoDX), and the
' measurements-only algorithm needs at least two such stages. OK copies the controls into the
' fields and the project settings, while Cancel only hides the form.
Namespace DEEPEX2014
Public Class FRM_UserDefined_Forecast

    ''' <summary>
    ''' Section whose walls and stages feed every list on the form; it is set once in New from the
    ''' global section index.
    ''' </summary>
    Private DS1 As New MOD_DesignSectionClass.DesignSection
    Public Checkpredict As Boolean = False
    ''' <summary>
    ''' Stage indices of the measured stages, in the same order as the CBX_Input_Stage entries;
    ''' rebuilt on every wall change.
    ''' </summary>
    Dim MeasurementsIndexes As New List(Of Integer)
    Public DesignSectionIndex As Integer = -1
    ''' <summary>
    ''' Set True only by OK, so it stays False after Cancel or when the wall data is missing.
    ''' </summary>
    Public GotInputs As Boolean = False
    Public option_Algorithm As Integer = 0
    Public option_PythonAlgorithm As Integer = 0
    Public User_difined As Boolean = False
    Public User_SelectedWall As Integer = 0
    Public User_Stage_Input As Integer = 0
    Public User_Stage_Prediction As Integer = 0
    Public Use_Fitted_Values As Boolean = True

    Friend Sub New()

        DesignSectionIndex = nDesignSection
        DS1 = Project3D.DesignSections(DesignSectionIndex)

        InitializeComponent()
        ' Must follow InitializeComponent because it uses the controls; it shows the dialog, so
        ' New blocks until the user closes it.
        Initialise(DS1)
    End Sub

    Private Sub GetforecastOptions()
        CBX_Forecast_Algorithm.SelectedIndex = Project3D.ForecastOptions.option_Algorithm
        CBX_Python_Algorithm.SelectedIndex = Project3D.ForecastOptions.option_PythonAlgorithm
        LST_Walls.SelectedIndex = Project3D.ForecastOptions.User_SelectedWall
        ' Stage choices are reset to the first entry rather than restored, because setting the
        ' wall above has just rebuilt both lists.
        CBX_Input_Stage.SelectedIndex = 0
        CBX_Pred_Stage.SelectedIndex = 0
        CheckBox1.Checked = Project3D.ForecastOptions.Use_Fitted_Values
        CheckBox2.Checked = Project3D.ForecastOptions.Checkpredict

        If Project3D.ForecastOptions.User_difined = True Then
            CBX_USER_DEFINED.SelectedIndex = 1
            ' Selecting entry 1 above runs its handler, which forces wall 0, so the saved wall is
            ' applied again here.
            LST_Walls.SelectedIndex = Project3D.ForecastOptions.User_SelectedWall
        Else
            CBX_USER_DEFINED.SelectedIndex = 0

        End If

    End Sub
    Private Sub SetforecastOptions()
        Project3D.ForecastOptions.DesignSectionIndex = DesignSectionIndex
        Project3D.ForecastOptions.option_Algorithm = CBX_Forecast_Algorithm.SelectedIndex
        Project3D.ForecastOptions.option_PythonAlgorithm = CBX_Python_Algorithm.SelectedIndex

        Project3D.ForecastOptions.User_SelectedWall = LST_Walls.SelectedIndex

        ' The project setting gets the stage key, the same value getInputs stores in
        ' User_Stage_Input.
        Project3D.ForecastOptions.User_Stage_Input = CInt(select_measurement(CBX_Input_Stage.SelectedIndex))
        ' The index is stored as is because CBX_Pred_Stage lists every stage from 0 in order, so
        ' its index equals the stage key.
        Project3D.ForecastOptions.User_Stage_Prediction = CBX_Pred_Stage.SelectedIndex
        Project3D.ForecastOptions.Use_Fitted_Values = CheckBox1.Checked
        Project3D.ForecastOptions.Checkpredict = CheckBox2.Checked
        Select Case CBX_USER_DEFINED.SelectedIndex
            Case 0
                Project3D.ForecastOptions.User_difined = False
            Case 1
                Project3D.ForecastOptions.User_difined = True
        End Select

    End Sub
    'Useful when we have measurements so the combo box index is different than the indexes that exists for the incl0inometers (with measurmnts)
    'allows us to obtain the stage easefully since the measrements can be either collummn index or any other number that reprents a direct XX measurment 
    Function select_measurement(ByVal index As Integer) As Object
        Dim w As Integer = LST_Walls.SelectedIndex
        Dim ns = DS1.GetNumberOfStages
        ' Counts down index on each measured stage and keeps the key where it hits 0, e.g.
        ' measured stages 1, 3 and 4 with index 1 give key 3; an index of -1 or past the last
        ' measured stage returns 0.
        Dim key_return As Integer = 0
        ' The stage count is used as the last index, so the loop is inclusive.
        For key As Integer = 0 To ns
            If DS1.Staging(w).S(key).HasInclinoDX Then
                If index = 0 Then
                    key_return = key
                End If
                index -= 1
            End If
        Next
        select_measurement = key_return
    End Function
    Private Sub FindWalls(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef D As ListBox)
        Dim NS As Integer = DS.GetNumberOfStages
        Dim NW As Integer = DS.GetNumberOfWalls
        ' Adds NW+1 entries; a negative wall count adds none, and Initialise then shows the
        ' missing-data message.
        For i As Integer = 0 To NW

            D.Items.Add("Wall " & i)
        Next
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        ' Hides without getInputs, so GotInputs and the project settings stay unchanged.
        Me.Hide()
    End Sub
    Private Sub ChangeToMeasurementsAlgorithm()
        Dim Meas_counter = 0
        Dim w As Integer = LST_Walls.SelectedIndex
        Dim ns As Integer = DS1.GetNumberOfStages
        Dim nw As Integer = DS1.GetNumberOfWalls
        For key As Integer = 0 To ns
            If DS1.Staging(w).S(key).HasInclinoDX Then
                Meas_counter += 1
            End If
        Next
        'check if wall has at least 2 measurements
        If Meas_counter > 1 Then
            ' Order matters: when Y is set to 0 while X is already 0, Y's handler moves X to 1,
            ' leaving X at the second measured stage and Y at the first.
            fill_CBX(CBX_Train_X)
            fill_CBX(CBX_Train_Y)

            Label7.Visible = True
            CBX_Pred_Stage.Visible = False
            Label6.Visible = False
            GB_TrainingInput.Visible = True

        Else
            MsgBox("In order to use Only measurements you need at least 2 measurements. The selected wall has less than 1 measurement saved.")
            ' Resetting the index raises the algorithm handler's Case 0, which restores the
            ' default layout.
            CBX_Forecast_Algorithm.SelectedIndex = 0
        End If

    End Sub
    Private Sub fill_CBX(ByRef C As ComboBox)
        Dim w As Integer = LST_Walls.SelectedIndex
        Dim ns As Integer = DS1.GetNumberOfStages
        Dim nw As Integer = DS1.GetNumberOfWalls
        C.Items.Clear()

        For key As Integer = 0 To ns
            If DS1.Staging(w).S(key).HasInclinoDX Then
                C.Items.Add(DS1.Staging(w).S(key).Name)
            End If

        Next
        ' A placeholder keeps the combo from being empty when the wall has no measured stage.
        If C.Items.Count < 1 Then
            C.Items.Add("No Measurements available")
            C.SelectedIndex = 0
        Else

            C.SelectedIndex = 0

        End If
    End Sub

    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        getInputs()

        ' Hiding ends the modal ShowDialog started in Initialise.
        Me.Hide()
    End Sub

    Private Sub Initialise(ByRef DS As MOD_DesignSectionClass.DesignSection)

        FindWalls(DS, LST_Walls)
        If LST_Walls.Items.Count > 0 Then
            GroupBox3.Visible = False
            ' Raises LST_Walls' SelectedIndexChanged, which fills the stage combos before the
            ' saved options are applied.
            LST_Walls.SelectedIndex = 0
            CBX_Forecast_Algorithm.SelectedIndex = 0
            CBX_Python_Algorithm.SelectedIndex = 0
            CBX_USER_DEFINED.SelectedIndex = 0
            GetforecastOptions()
            Me.ShowDialog()
        Else
            MsgBox("Wall data is missing. Please provide the necessary wall data before attemting forecast.")

        End If
        ' Runs after the dialog closes or after the missing-data message.
        Me.Hide()
    End Sub

    Private Sub getInputs()

        User_SelectedWall = LST_Walls.SelectedIndex
        option_Algorithm = CBX_Forecast_Algorithm.SelectedIndex
        ' The combo index counts only measured stages, so it is converted to the stage key.
        User_Stage_Input = CInt(select_measurement(CBX_Input_Stage.SelectedIndex))
        User_Stage_Prediction = CBX_Pred_Stage.SelectedIndex
        option_PythonAlgorithm = CBX_Python_Algorithm.SelectedIndex
        Select Case CBX_USER_DEFINED.SelectedIndex
            Case 0
                User_difined = False
            Case 1
                User_difined = True
        End Select
        GotInputs = True
        Use_Fitted_Values = CheckBox1.Checked
        Checkpredict = CheckBox2.Checked
        ' Saves the same values to the project settings so the next form starts from them.
        SetforecastOptions()
    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_Walls.SelectedIndexChanged

        findstagesforwalls()

    End Sub
    Private Sub findstagesforwalls()
        Dim CurentWall As Integer = LST_Walls.SelectedIndex
        ' OK is enabled again below only if the wall has at least one measured stage.
        BTN_Ok.Enabled = False

        Dim ns As Integer = DS1.GetNumberOfStages
        Dim nw As Integer = DS1.GetNumberOfWalls()
        CBX_Pred_Stage.Items.Clear()
        CBX_Input_Stage.Items.Clear()
        MeasurementsIndexes.Clear()
        For i As Integer = 0 To ns

            CBX_Pred_Stage.Items.Add(DS1.Staging(CurentWall).S(i).Name)
            If DS1.Staging(CurentWall).S(i).HasInclinoDX Then
                CBX_Input_Stage.Items.Add(DS1.Staging(CurentWall).S(i).Name)
                MeasurementsIndexes.Add(i)
            End If

        Next
        ' With no measured stage, OK stays disabled and the prediction combo keeps no selection.
        If CBX_Input_Stage.Items.Count < 1 Then
            CBX_Input_Stage.Items.Add("No Measurements available")
            CBX_Input_Stage.SelectedIndex = 0
        Else
            CBX_Pred_Stage.SelectedIndex = 0
            CBX_Input_Stage.SelectedIndex = 0
            BTN_Ok.Enabled = True
        End If
        ' Re-checks the measurements-only algorithm for the new wall and refills its training
        ' lists.
        If CBX_Forecast_Algorithm.SelectedIndex = 1 Then
            ChangeToMeasurementsAlgorithm()
        End If
    End Sub


    Private Sub CBX_Forecast_Algorithm_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Forecast_Algorithm.SelectedIndexChanged
        Select Case CBX_Forecast_Algorithm.SelectedIndex
            Case 0
                Label7.Visible = False
                CBX_Pred_Stage.Visible = True
                Label6.Visible = True
                GB_TrainingInput.Visible = False
            Case 1
                ChangeToMeasurementsAlgorithm()
        End Select
    End Sub

    Private Sub CBX_Train_X_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Train_X.SelectedIndexChanged
        ' Keeps X and Y on different stages: a clash away from entry 0 sends Y to 0, and a clash
        ' at 0 sends Y to 1.
        If (CBX_Train_X.SelectedIndex = CBX_Train_Y.SelectedIndex And CBX_Train_X.SelectedIndex <> 0) Then
            CBX_Train_Y.SelectedIndex = 0
        ElseIf CBX_Train_X.SelectedIndex = CBX_Train_Y.SelectedIndex Then
            CBX_Train_Y.SelectedIndex = 1

        End If
    End Sub

    Private Sub CBX_Train_Y_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Train_Y.SelectedIndexChanged
        ' Same rule as the X handler, with the roles swapped.
        If (CBX_Train_X.SelectedIndex = CBX_Train_Y.SelectedIndex And CBX_Train_Y.SelectedIndex <> 0) Then
            CBX_Train_X.SelectedIndex = 0
        ElseIf CBX_Train_X.SelectedIndex = CBX_Train_Y.SelectedIndex Then
            CBX_Train_X.SelectedIndex = 1
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_USER_DEFINED.SelectedIndexChanged


        Select Case CBX_USER_DEFINED.SelectedIndex
            Case 0
                BTN_Ok.Enabled = True
                GroupBox3.Visible = False
            Case 1
                ' Setting an index that is already 0 raises no change event, so the stage lists
                ' are rebuilt explicitly next.
                LST_Walls.SelectedIndex = 0
                findstagesforwalls()
                GroupBox3.Visible = True
        End Select
    End Sub
End Class
End Namespace
