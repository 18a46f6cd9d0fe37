' Supports a 3D finite element model in two ways: preparing results for display and exporting the
' model as text files. getScale and the min/max helpers work from the current stage's soil, shell
' and beam results to give a deformation scale and color-bar ranges. When ViewMaxScalesAllStages
' is set, those ranges are widened with all-stage extremes from GlobalMaxMin. RecordModel first
' empties and recreates the model and results folders. It then has each writer create its own text
' file in the model folder.
Imports DeepEx.FEsolver
Imports MOD_3D_Project
Imports System.ComponentModel
Imports DeepExCloud.DB_Model.DB_Job3D
Namespace DEEPEX2014
Partial Public Class systematicFEMmodel3D
#Region "Data Members"
#End Region

#Region "Model Properties"


#End Region

#Region "FEM3D Rendering Functions"

    ''' <summary>
    ''' Gives a factor that makes the largest displacement show as 5% of the largest model
    ''' dimension. For example, a 100 by 40 box with a peak displacement of 0.02 gives 0.05*100/0.02
    ''' = 250. The function has no As clause, so it returns Object.
    ''' </summary>
    Public Function getScale()
        Dim [dim], scale As Double
        [dim] = Math.Max(Math.Abs(boxXi - boxXf), Math.Abs(boxYi - boxYf))
        ' addBoxDimensions sets no boxZf; the box top is the mesh's zf once the mesh is built.
        If Mesh3D IsNot Nothing Then [dim] = Math.Max([dim], Math.Abs(Mesh3D.zf - boxZi))
        scale = 0
        ' scale builds up the largest absolute displacement in x, y and z over soil and shell
        ' results; beam results do not count here.
        scale = Math.Max(scale, Math.Max(Math.Abs(SoilResults.Dxmin), Math.Abs(SoilResults.Dxmax)))
        scale = Math.Max(scale, Math.Max(Math.Abs(SoilResults.Dymin), Math.Abs(SoilResults.Dymax)))
        scale = Math.Max(scale, Math.Max(Math.Abs(SoilResults.Dzmin), Math.Abs(SoilResults.Dzmax)))
        scale = Math.Max(scale, Math.Max(Math.Abs(ShellResultsCoordinator.Dxmin), Math.Abs(ShellResultsCoordinator.Dxmax)))
        scale = Math.Max(scale, Math.Max(Math.Abs(ShellResultsCoordinator.Dymin), Math.Abs(ShellResultsCoordinator.Dymax)))
        scale = Math.Max(scale, Math.Max(Math.Abs(ShellResultsCoordinator.Dzmin), Math.Abs(ShellResultsCoordinator.Dzmax)))
        ' When every displacement is zero, 0 is returned rather than dividing by zero.
        If scale = 0 Then Return 0 Else Return 0.05 * [dim] / scale
    End Function

    ''' <summary>
    ''' Soil results come first, then slab results, then beam results: the first selector that is
    ''' not -1 decides the output. When all three are -1, only render is set (to False) and the
    ''' other ByRef outputs are left as they were.
    ''' </summary>
    Public Sub getColorBarVars(ByRef stg As Integer, ByRef description As String, ByRef vmin As Double, ByRef vmax As Double, ByRef inverse As Boolean, ByRef render As Boolean)
        Dim ss As Boolean
        If SoilFEMresults = -1 And SlabFEMresults = -1 And beamFEMresults = -1 Then
            render = False
            Exit Sub
        Else

            If SoilFEMresults > -1 Then

                ss = True
                ' Only ever sets inverse to True, never False, so the caller's earlier value stays
                ' for every other component. For component 8 it is set when the positive z peak is
                ' no larger in magnitude than the negative one.
                If SoilFEMresults = 8 And Math.Abs(SoilResults.Dzmax) <= Math.Abs(SoilResults.Dzmin) Then
                    inverse = True

                End If

                If (SoilFEMresults = 0 Or SoilFEMresults = 1 Or SoilFEMresults = 2) Then
                    inverse = True
                End If
                render = True
                vmax = SoilResults.getmaxValue(SoilFEMresults)
                vmin = SoilResults.getminValue(SoilFEMresults)
                ' The global getters return Object, and Nothing means no stored extreme, so the
                ' range is widened only when both values exist.
                If (project.FEM3D_modelproperties.ViewMaxScalesAllStages) Then

                    Dim tMax As Object, tMin As Object
                    tMax = project.systematic3d.GlobalMaxMin.getmaxSoilValue(SoilFEMresults)
                    tMin = project.systematic3d.GlobalMaxMin.getminSoilValue(SoilFEMresults)
                    If tMax IsNot Nothing And tMin IsNot Nothing Then
                        vmax = Math.Max(tMax, vmax)
                        vmin = Math.Min(tMin, vmin)
                    End If
                End If
                description = SoilResults.getDesctiption(SoilFEMresults, project)
            Else
                If SlabFEMresults > -1 Then
                    render = True
                    vmax = ShellResultsCoordinator.getmaxValue(SlabFEMresults)
                    vmin = ShellResultsCoordinator.getminValue(SlabFEMresults)
                    If (project.FEM3D_modelproperties.ViewMaxScalesAllStages) Then

                        Dim tMax As Object, tMin As Object
                        tMax = project.systematic3d.GlobalMaxMin.getmaxValueShell(SlabFEMresults)
                        tMin = project.systematic3d.GlobalMaxMin.getminValueShell(SlabFEMresults)
                        If tMax IsNot Nothing And tMin IsNot Nothing Then
                            vmax = Math.Max(tMax, vmax)
                            vmin = Math.Min(tMin, vmin)
                        End If
                    End If
                    description = ShellResultsCoordinator.getDesctiption(SlabFEMresults, project)
                Else
                    ' Beam ranges come only from the current results and are never widened with
                    ' global extremes.
                    If beamFEMresults > -1 Then
                        render = True
                        vmax = beamResults.getmaxValue(beamFEMresults)
                        vmin = beamResults.getminValue(beamFEMresults)
                        description = beamResults.getDesctiption(beamFEMresults, project)
                    Else

                    End If
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Follows the same soil range logic as getColorBarVars but sets no render, inverse or
    ''' description. For a selector of -1 or below, vmax and vmin are left unchanged.
    ''' </summary>
    Public Sub getSoilResultsMinMax(ByRef vmax As Double, ByRef vmin As Double, ByRef MySoilFEMresults As Integer)
        Dim ss As Boolean
        If MySoilFEMresults > -1 Then
            ss = True
            vmax = SoilResults.getmaxValue(MySoilFEMresults)
            vmin = SoilResults.getminValue(MySoilFEMresults)
            If (project.FEM3D_modelproperties.ViewMaxScalesAllStages) Then

                Dim tMax As Object, tMin As Object
                tMax = project.systematic3d.GlobalMaxMin.getmaxSoilValue(MySoilFEMresults)
                tMin = project.systematic3d.GlobalMaxMin.getminSoilValue(MySoilFEMresults)
                If tMax IsNot Nothing And tMin IsNot Nothing Then
                    vmax = Math.Max(tMax, vmax)
                    vmin = Math.Min(tMin, vmin)
                End If
            End If

        Else

        End If

    End Sub
    ''' <summary>
    ''' Reads the current range from the coordinator passed in as o, not the class field. Widening
    ''' still uses the project-wide GlobalMaxMin shell extremes.
    ''' </summary>
    Public Sub GetShellResultsMinMax(ByRef o As shellResultsCoordinator, ByRef vmax As Double, ByRef vmin As Double, ByRef MySlabFEMresults As Integer)
        If MySlabFEMresults > -1 Then
            vmax = o.getmaxValue(MySlabFEMresults)
            vmin = o.getminValue(MySlabFEMresults)
            If (project.FEM3D_modelproperties.ViewMaxScalesAllStages) Then

                Dim tMax As Object, tMin As Object
                tMax = project.systematic3d.GlobalMaxMin.getmaxValueShell(MySlabFEMresults)
                tMin = project.systematic3d.GlobalMaxMin.getminValueShell(MySlabFEMresults)
                If tMax IsNot Nothing And tMin IsNot Nothing Then
                    vmax = Math.Max(tMax, vmax)
                    vmin = Math.Min(tMin, vmin)
                End If
            End If

        Else

        End If
    End Sub

#Region "rendering Functions"



    Public Sub RenderAdditionalInfoTopLeft(ByRef stg As Integer, ByRef xo As Double, ByRef yo As Double)

    End Sub


    ''' <summary>
    ''' The directories must be recreated before any writer runs, because each one opens a new
    ''' StreamWriter inside the model folder.
    ''' </summary>
    Public Sub RecordModel()
        Dim dir As String = FEMsolutionsDirectory & "FEM3D\model"


        CreateDeleteDirectory()

        recordNodes(dir)
        recordElements(dir)
        exportConstraints(dir)
        recordMaterials(dir)
        recordUniaxialMaterials(dir)

        ' IgnoreGF_localProperties chooses which stage and flow-stage writers run; the other
        ' record steps are the same in both cases.
        If (IgnoreGF_localProperties) Then
            recordStagesNOGF_local(dir)
            recordFlowStagesNOGF_local(dir)
        Else
            recordStages(dir)
            recordFlowStages(dir)
        End If
        recordTimeHistories(dir)

    End Sub
#End Region
#End Region

#Region "Model Creation"


    ''' <summary>
    ''' Any earlier model and results files are deleted. Both paths are joined straight onto
    ''' FEMsolutionsDirectory, so that value must end with a path separator.
    ''' </summary>
    Public Sub CreateDeleteDirectory()
        Dim DirToKeep As String = FEMsolutionsDirectory & "FEM3D\model"

        If My.Computer.FileSystem.DirectoryExists(DirToKeep) Then
            My.Computer.FileSystem.DeleteDirectory(DirToKeep, FileIO.DeleteDirectoryOption.DeleteAllContents)
            My.Computer.FileSystem.CreateDirectory(DirToKeep)

        Else
            My.Computer.FileSystem.CreateDirectory(DirToKeep)
        End If

        Dim DirToKeep_results As String = FEMsolutionsDirectory & "FEM3D\results"

        If My.Computer.FileSystem.DirectoryExists(DirToKeep_results) Then
            My.Computer.FileSystem.DeleteDirectory(DirToKeep_results, FileIO.DeleteDirectoryOption.DeleteAllContents)
            My.Computer.FileSystem.CreateDirectory(DirToKeep_results)

        Else
            My.Computer.FileSystem.CreateDirectory(DirToKeep_results)
        End If
    End Sub


#Region "Model data recording"


    ''' <summary>
    ''' Writes one line per node with id, x, y, z and Ndof separated by spaces, in the order of the
    ''' Nodes list.
    ''' </summary>
    Public Sub recordNodes(ByVal dir)
        Dim fname As String = dir & "\nodes.txt"

        Using file As System.IO.StreamWriter = New System.IO.StreamWriter(fname)
            Dim I As Integer
            For I = 0 To Nodes.Count - 1
                file.WriteLine(Nodes(I).id & " " & Nodes(I).x & " " & Nodes(I).y & " " & Nodes(I).z & " " & Nodes(I).Ndof)
            Next
        End Using
    End Sub
    ''' <summary>
    ''' Each uniaxial material writes its own lines via record to the shared writer, in list order.
    ''' </summary>
    Public Sub recordUniaxialMaterials(ByVal dir)
        Dim fname As String = dir & "\uniaxialmaterials.txt"
        Using file As System.IO.StreamWriter = New System.IO.StreamWriter(fname)
            Dim I As Integer
            For I = 0 To UniaxialMaterials.Count - 1
                UniaxialMaterials(I).record(file)
            Next
        End Using
    End Sub
    Public Sub recordMaterials(ByVal dir)
        Dim fname As String = dir & "\materials.txt"
        Using file As System.IO.StreamWriter = New System.IO.StreamWriter(fname)
            Dim I As Integer
            Dim entry As Integer
            Dim ND As Double
            ' The loop starts at index 1, so soil 0 gets no material line, and each soil's
            ' material tag equals its index. userDefinedFEMmodel chooses which writer produces the
            ' line.
            For I = 1 To project.Soils.Count - 1
                If project.Soils(I).userDefinedFEMmodel Then
                    userDefinedMaterials(I, I, file)
                Else
                    simplifiedAnalysisCorellatedMaterials(I, I, file)
                End If

            Next

            For I = 0 To project.Concrete.GetUpperBound(0)
                ' Concrete tags come after the soil range. For example, with five soils, concrete
                ' 0 gets tag 5 and concrete 1 gets tag 6.
                entry = project.Soils.Count + I
                If project.GeneralInfo.UnitSystem = unitSystem.SI Then
                    ' In SI units the modulus is divided by ConvDX squared; otherwise it is
                    ' multiplied by ConvE. The resulting value fills all three stiffness fields,
                    ' and the remaining parameters are fixed constants.
                    ND = MOD_3D_Project.Project3D.Concrete(I).E / (project.GeneralInfo.ConvDX ^ 2)
                    file.WriteLine("MohrCoulombSmoothOpt " & entry & " " & ND & " " & ND & " " & ND & " " & 0 & " " & 1 & " " & project.Concrete(I).v & " " & 1000000 & " " & 0.1 & " " & 0.1 & " " & 0.9 & " drained ")

                Else
                    ND = MOD_3D_Project.Project3D.Concrete(I).E * project.GeneralInfo.ConvE
                    file.WriteLine("MohrCoulombSmoothOpt " & entry & " " & ND & " " & ND & " " & ND & " " & 0 & " " & 1 & " " & project.Concrete(I).v & " " & 1000000 & " " & 0.1 & " " & 0.1 & " " & 0.9 & " drained ")

                End If


            Next

        End Using
    End Sub


#End Region

#End Region

End Class
End Namespace
