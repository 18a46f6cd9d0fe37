Namespace DEEPEX2014
Partial Friend Class systematicInteractor

    ''' <summary>
    ''' Reads the structural results of every calculated stage from the engine's OUTdisp and
    ''' OUTstress files in url into the design section (walls, supports, tunnels...).
    ''' </summary>
    Public Sub ImportData(ByVal url As String, ByRef DSindex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
        ImportSuperStructureDisplacements(url, DSindex, DS)
        ImportSuperStructureStress(url, DSindex, DS)
    End Sub

    ''' <summary>Structural results of stage stg at time step tindex (0 = the static step).</summary>
    Public Sub ImportDataStructDyna_Basics(ByVal url As String, ByRef DSindex As Integer, ByRef stg As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal tindex As Integer)
        ImportSuperStructureDisplacementsDyna(url, DSindex, stg, tindex, DS)
        ImportSuperStructureStressDyna(url, DSindex, stg, tindex, DS)
    End Sub

    ''' <summary>
    ''' Structural results of dynamic stage stg at time step dtIndex (the same step whose soil
    ''' results CreatePostProcessTriangles took), with the soil stresses beside the walls and the
    ''' surface movements from the result triangles.
    ''' </summary>
    Public Sub ImportDataStructDyna(ByVal url As String, ByRef DSindex As Integer, ByRef stg As Integer, ByRef triList As List(Of ResultTriangle), ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal dtIndex As Integer)
        ImportDataStructDyna_Basics(url, DSindex, stg, DS, dtIndex + 1)
        ImportSuperStructureStressFromMeshDyna(url, DSindex, stg, triList, 6, DS)
        ImportSurfaceDispsDyna(url, DSindex, stg, triList, 6, DS)
    End Sub

    ''' <summary>
    ''' Settlement (downward positive, displacement units) at the points (x(i), y(i)) at stage MyN:
    ''' the vertical displacement of the nearest soil node, summed over the stages since the last
    ''' displacement reset as ImportSoilDisp does. du gets one value per point.
    ''' </summary>
    Public Sub getDuAtSpecificXY(ByVal url As String, ByRef DSindex As Integer, ByRef MyN As Integer, ByRef x As List(Of Double), ByRef y As List(Of Double), ByRef du() As Double)
        Dim n As Integer = Math.Min(x.Count, y.Count)
        If du Is Nothing OrElse du.Length < n Then ReDim Preserve du(n - 1)
        Dim nS As Integer = Math.Min(SoilNodeNum, Nodes.Count)
        If n = 0 Or nS = 0 Then Exit Sub
        'nearest soil node of each point; line (id - 1) of OUTdisp holds that node
        Dim line0(n - 1) As Integer
        For i = 0 To n - 1
            Dim best As Double = Double.MaxValue
            For k = 0 To nS - 1
                Dim d2 As Double = (Nodes(k).x - x(i)) ^ 2 + (Nodes(k).y - y(i)) ^ 2
                If d2 < best Then best = d2 : line0(i) = Nodes(k).id - 1
            Next
            du(i) = 0
        Next
        Dim resetStageIndex As Integer = 0
        For rn = 0 To MyN
            If DS.Staging(0).S(rn).FE_resetdisps Then resetStageIndex = rn + 1
        Next
        For rn = resetStageIndex To MyN
            Dim fileurl As String = url & "/OUTdisp" & rn + 1 & ".txt"
            If Not System.IO.File.Exists(fileurl) Then Continue For
            Dim uz(SoilNodeNum) As Double
            Using oSr As New System.IO.StreamReader(fileurl)
                For k = 0 To SoilNodeNum - 1
                    Dim s As String = oSr.ReadLine()
                    If s Is Nothing Then Exit For
                    Dim line() As String = s.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    If line.Length > 1 Then uz(k) = DS.ProjectInfo.ConvLD * CDbl(line(1))
                Next
            End Using
            For i = 0 To n - 1
                If line0(i) >= 0 And line0(i) < SoilNodeNum Then du(i) -= uz(line0(i))
            Next
        Next
    End Sub
End Class
End Namespace
