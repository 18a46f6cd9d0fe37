' Edits one stage's transient groundwater settings in a modal dialog. The constructor fills the
' fields from wall 0's data for stage MyN and waits in ShowDialog. It writes back only after the
' OK handler has checked every field and set GetVals. The write-back picks the stages and walls to
' update and fills each record in turn.
Namespace DEEPEX2014
Public Class FRM_TransientWaterAnalysis
    ''' <summary>
    ''' This stays False on Cancel or when the window is closed, so the design section is left
    ''' unchanged.
    ''' </summary>
    Public GetVals As Boolean = False
    Friend Sub New(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer)

        InitializeComponent()
        UpdateFRM(DS.Staging(0).S(MyN).Water)
        LAB_1L.Text = "1/" & DS.ProjectInfo.UnitL
        Me.ShowDialog()
        If GetVals = True Then
            GetFRM(DS, MyN)
        End If
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        If Not ValuesConvert() Then
            MessageBox.Show("Please enter a valid number in every field.")
            Return
        End If
        GetVals = True
        ' Hiding the form ends ShowDialog and returns control to the constructor, which then
        ' checks GetVals.
        Me.Hide()
    End Sub

    Private Function ValuesConvert() As Boolean
        Try
            ' The sum is thrown away. Each conversion throws on text that can't be read or is out
            ' of range, so returning True means GetFRM can convert every field later.
            Dim D As Double = CDbl(TXT_Duration.Text) + CDbl(TXT_InitialTimeStep.Text) + CDbl(TXT_MaxTimeStep.Text) +
                CDbl(TXT_MinTimeSTep.Text) + CDbl(TXT_Porosity.Text) + CDbl(TXT_SpecificStorage.Text)
            Dim I As Integer = CInt(TXT_MaxIter.Text)
            Return True
        Catch ex As InvalidCastException
            Return False
        Catch ex As OverflowException
            Return False
        End Try
    End Function

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub UpdateFRM(ByRef w As MODwater.GroundWaterStageData)
        TXT_Duration.Text = w.TransientDuration
        TXT_InitialTimeStep.Text = w.InitialTimeStep
        TXT_MaxIter.Text = w.MaxIterationsPerTimeStep
        TXT_MaxTimeStep.Text = w.MaxTimeStep
        TXT_MinTimeSTep.Text = w.MinTimeStep
        TXT_Porosity.Text = w.DefaultPorosity
        TXT_SpecificStorage.Text = w.DefaultSpecificStorage
        CHK_Adaptive.Checked = w.UseAdaptiveTimeStep
        ' The stored mode is used as the list index, so mode values must match the order of the
        ' items in the combo box.
        CBX_Init.SelectedIndex = w.TransientInitializeMode
    End Sub
    Private Sub GetFRM(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer)
        Dim NStart As Integer = MyN
        Dim NEnd As Integer = MyN
        ' All stages from 0 through GetNumberOfStages get every setting, but only stage MyN gets
        ' the duration; the other stages keep their own.
        If CHK_ToAll.Checked = True Then
            NStart = 0
            NEnd = DS.GetNumberOfStages
            For N = 0 To NEnd
                Dim ReadDur As Boolean = False
                If N = MyN Then ReadDur = True
                For Nw = 0 To DS.GetNumberOfWalls
                    GetFRM(DS.Staging(Nw).S(N).Water, ReadDur)
                Next
            Next
        Else
            For Nw = 0 To DS.GetNumberOfWalls
                GetFRM(DS.Staging(Nw).S(MyN).Water, True)
            Next
        End If

    End Sub
    ''' <summary>
    ''' When ReadDuration is False, TransientDuration is left as it was, while every other field is
    ''' overwritten.
    ''' </summary>
    Private Sub GetFRM(ByRef w As MODwater.GroundWaterStageData, ByVal ReadDuration As Boolean)
        If ReadDuration = True Then
            w.TransientDuration = CDbl(TXT_Duration.Text)
        End If
        w.InitialTimeStep = CDbl(TXT_InitialTimeStep.Text)
        w.MaxIterationsPerTimeStep = CInt(TXT_MaxIter.Text)
        w.MaxTimeStep = CDbl(TXT_MaxTimeStep.Text)
        w.MinTimeStep = CDbl(TXT_MinTimeSTep.Text)
        w.DefaultPorosity = CDbl(TXT_Porosity.Text)
        w.DefaultSpecificStorage = CDbl(TXT_SpecificStorage.Text)
        w.UseAdaptiveTimeStep = CHK_Adaptive.Checked
        w.TransientInitializeMode = CBX_Init.SelectedIndex
    End Sub

End Class
End Namespace
