' Fits soil stiffness for the current design section to inclinometer readings. Button1 starts a
' background worker that builds the variables (the E of each inner boring layer, bounded between
' 25% and 175% of its present value) and the objectives (the measured wall displacements for each
' stage that has a reading). It then passes both to
' BackTrackOptimization.runOptimization_BruteForce with 16. OptObjective_WallDisp holds one
' displacement profile. It interpolates computed results onto the measured depths and scores the
' misfit as a root-mean-square error.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Public Class Frm_optimizationMeasurements

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub


    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        ' RunWorkerAsync throws InvalidOperationException while the worker is still busy, so a
        ' click during a run is ignored.
        If Not BackgroundWorker1.IsBusy Then BackgroundWorker1.RunWorkerAsync()


    End Sub

    Public Function getVariables() As OptVarList
        Dim optvarlist As New List(Of OptimizationVariable)

        Dim boringObject As Boring = Project3D.Borings(Project3D.DesignSections(ModMain.nDesignSection).BoringIndex)
        ' Skips the first and last layer, so 5 layers yield variables for indices 1 to 3.
        For il = 1 To boringObject.MyLayers.Count - 2
            ' An E of 20000 gives a start of 20000 and bounds of 5000 and 35000.
            optvarlist.Add(New OptimizationVariable(boringObject.MyLayers(il).LayerIndx, "E", Project3D.Soils(boringObject.MyLayers(il).LayerIndx).E, Project3D.Soils(boringObject.MyLayers(il).LayerIndx).E * 0.25, Project3D.Soils(boringObject.MyLayers(il).LayerIndx).E * 1.75))
        Next

        Return New OptVarList(optvarlist)

    End Function

    Public Function getObjectives() As OptObjectiveList
        Dim optObjList As New OptObjectiveList
        ' for now only inclinometer measurements

        Dim wallDisplList As New List(Of OptObjective_WallDisp)
        Dim designSectionObject As DesignSection = Project3D.DesignSections(ModMain.nDesignSection)
        ' Covers stages 0 through Nstages inclusive, reading only Staging(0); stages without a
        ' reading add no objective.
        For il = 0 To designSectionObject.Nstages
            If Not IsNothing(designSectionObject.Staging(0).S(il).InclinoRead) Then
                Dim scale As Double = 1
                If designSectionObject.ProjectInfo.UnitSystem <> ModMain.eUnit.English Then
                    ' Outside English units, measured dx is scaled to meters; English readings
                    ' keep a scale of 1.
                    scale = designSectionObject.ProjectInfo.ConvLD / 1000 ' in meter
                End If
                wallDisplList.Add(New OptObjective_WallDisp(0, il, designSectionObject.Staging(0).S(il).InclinoRead.dx, designSectionObject.Staging(0).S(il).InclinoRead.z, scale))
            End If
        Next

        optObjList.WallDisps = wallDisplList

        Return optObjList
    End Function

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim backtrackObj As New BackTrackOptimization(Project3D.DesignSections(ModMain.nDesignSection), ModMain.nDesignSection)
        backtrackObj.runOptimization_BruteForce(getVariables(), getObjectives(), 16)

    End Sub

End Class


Public Class OptObjective_WallDisp
    Public wallindex As Integer
    Public stage As Integer
    Public dx() As Double
    Public z() As Double


    Public Sub New()

    End Sub

    Public Sub New(ByRef wallindex As Integer, ByRef stage As Integer, ByRef dx As List(Of Double), ByRef z As List(Of Double), ByRef scaleDx As Double)
        Me.wallindex = wallindex
        Me.stage = stage
        ' Both arrays take their size from dx, and z is indexed with the same i, so z needs at
        ' least as many entries as dx.
        ReDim Me.dx(dx.Count - 1)
        ReDim Me.z(z.Count - 1)
        For i = 0 To dx.Count - 1
            Me.dx(i) = dx(i) * scaleDx
            Me.z(i) = z(i)
        Next
    End Sub

    ''' <summary>
    ''' Arrays are copied element by element, so writing into the copy's dx leaves this profile
    ''' unchanged.
    ''' </summary>
    Public Function copyme() As OptObjective_WallDisp
        Dim newOptObjective As New OptObjective_WallDisp
        newOptObjective.wallindex = wallindex
        newOptObjective.stage = stage
        ReDim newOptObjective.dx(dx.GetUpperBound(0))
        ReDim newOptObjective.z(z.GetUpperBound(0))

        For i = 0 To dx.GetUpperBound(0)
            newOptObjective.dx(i) = dx(i)
            newOptObjective.z(i) = z(i)
        Next

        Return newOptObjective
    End Function

    Public Sub Import_Interpolate_Calc(ByRef dx As Double(,), ByRef el() As Double)
        'calculate inclinometer displacement for correlation to measured values
        For j = 0 To z.GetUpperBound(0)
            For i = 0 To el.GetUpperBound(0) - 1
                ' Expects el to descend and finds the pair that brackets z(j); with el 10 and 8
                ' and z 9.5, the fraction is 0.25. A depth outside el keeps its earlier dx.
                If el(i) >= z(j) And z(j) >= el(i + 1) Then
                    Me.dx(j) = dx(i, Me.stage) + (el(i) - z(j)) / (el(i) - el(i + 1)) * (dx(i + 1, Me.stage) - dx(i, Me.stage))
                    Exit For
                End If
            Next
        Next
    End Sub

    Public Function calcError_LSQ(ByRef measured As OptObjective_WallDisp) As Double
        Dim accumulated As Double
        For i = 0 To Me.dx.GetUpperBound(0)
            accumulated += (Me.dx(i) - measured.dx(i)) ^ 2.0
        Next

        ' Root-mean-square over this profile's points; measured needs at least as many entries,
        ' and an empty profile gives 0/0, which is NaN.
        Return Math.Sqrt(accumulated / (Me.dx.GetUpperBound(0) + 1))
    End Function

End Class


End Namespace
