' Reads the per-time-step text files that a dynamic analysis writes to a results folder, and dumps
' arrays to a text report. File names combine a 1-based stage number with a time-step number; for
' example, stage index 0 at time 2 gives OUTstate1time2.txt or OUTdisp1time2.txt. Each file holds
' one whitespace-separated line per triangle or per soil node, and the lines are read strictly in
' order. The readers depend on DS, SoilNodeNum and Project3D.GeneralInfo.ConvLD.
Imports System.IO
Imports System.Linq
Imports MOD_3D_Project
Imports MOD_DesignSectionClass
Imports MOD_3D_Model
Imports DEEPEX2014.MOD_DXF_Manager
Namespace DEEPEX2014
Partial Friend Class systematicInteractor




    Public Sub importSoilStateDyn(url As String, ByRef stg As Integer, ByRef triList As List(Of ResultTriangle), ByRef timeindex As Integer)
        ' timeindex goes into the file name unchanged, whereas getDispTimeHistory adds 1 to its
        ' loop counter.
        Dim stagedata As String = url + "/OUTstate" + (stg + 1).ToString + "time" + timeindex.ToString + ".txt"

        ' Line i belongs to triList(i). Column 0 is skipped and columns 1 to 3 fill the three
        ' state entries, so the file needs at least triList.Count lines with four fields each.
        Using sr As StreamReader = New StreamReader(stagedata)

            For i As Integer = 0 To triList.Count - 1
                Dim values() As String = sr.ReadLine.Split(New String() {" ", vbTab}, System.StringSplitOptions.RemoveEmptyEntries)
                triList(i).state(0) = CInt(values(1))
                triList(i).state(1) = CInt(values(2))
                triList(i).state(2) = CInt(values(3))
            Next
        End Using

    End Sub

    Public Sub importnonConvergingVertices(url As String, ByRef stg As Integer, ByRef triList As List(Of ResultTriangle))
        'obsolete
    End Sub
    Public Sub getDispTimeHistory(ByRef url As String, ByRef dir As Integer, ByRef stg As Integer, ByRef nodeid As Integer, ByRef values As List(Of Double))
        ' Nothing is read for a stage that is not marked calculated, so values is left unchanged.
        ' values must already hold dynaN entries, because results are assigned by index.
        If DS.Stages(stg).FEM_IsCalculated Then
            For t As Integer = 0 To DS.Stages(stg).dynaN - 1
                'imports stage displacements from txt file
                Dim stagedata As String = url + "/OUTdisp" + (stg + 1).ToString + "time" + (t + 1).ToString + ".txt"
                Using sr As StreamReader = New StreamReader(stagedata)
                    'reads nodal disp state
                    For n2 As Integer = 1 To SoilNodeNum
                        ' Node lines are numbered from 1, so nodeid 3 skips two lines and parses
                        ' the third. dir selects the field index directly.
                        If (n2 = nodeid) Then
                            Dim fields() As String = sr.ReadLine.Split(New String() {" ", vbTab}, System.StringSplitOptions.RemoveEmptyEntries)
                            values(t) = CDbl(fields(dir)) * Project3D.GeneralInfo.ConvLD 'displacementis in model units

                            Exit For
                        Else
                            sr.ReadLine()
                        End If
                    Next
                End Using
            Next
        End If
    End Sub

    Public Sub ReportArray(ByRef Aij As Double(,))
        'report assembly
        Using sw As StreamWriter = New StreamWriter(Application.StartupPath + Convert.ToString("/outExam.txt"))
            For i As Integer = 0 To Aij.GetUpperBound(0)
                Dim values As String = " "
                For j As Integer = 0 To Aij.GetUpperBound(1)
                    ' Each row starts with one space and every value adds another space before it,
                    ' so the row {1, 2} is written as "  1 2".
                    values += " " + Aij(i, j).ToString
                Next

                sw.WriteLine(values)
            Next


        End Using

        ' Each call overwrites the file in the startup folder, then opens it with the program the
        ' shell associates with .txt files.
        Process.Start(Application.StartupPath + Convert.ToString("/outExam.txt"))
    End Sub

    Public Sub ReportArray(ByRef Aij As Double())
        'report assembly
        Using sw As StreamWriter = New StreamWriter(Application.StartupPath + Convert.ToString("/outExam.txt"))
            For i As Integer = 0 To Aij.GetUpperBound(0)
                Dim values As String = " "

                ' This replaces the leading space set above, so the one-dimensional report has
                ' exactly one value per line.
                values = Aij(i).ToString


                sw.WriteLine(values)
            Next


        End Using

        Process.Start(Application.StartupPath + Convert.ToString("/outExam.txt"))
    End Sub


End Class
End Namespace
