' Three dialogs are opened through the FormHandlersTests helpers, and each test checks what its
' form holds after a user action or on opening. OpenDialog is given the form's name and a callback
' that runs against the open form, followed by further arguments. Values the callback reads are
' stored in outer locals and asserted only after OpenDialog returns.
Imports DEEPEX2014

''' <summary>
''' The SPT dialog's layer delete, the joint dialog's clone tag and the seismic dialog's custom wall
''' height, each on its form opened on a new project.
''' </summary>
Public Class SptJointAndSeismicDialogTests

    <Fact>
    Public Sub SptLayerDeleteKeepsTheOtherPointsOnly()
        ' points at 1, 2, 3: deleting the first row twice leaves 2, 3 and then 3 alone
        Dim start As New FormHandlersTests()
        Dim R As New MOD_SPT.SPT_Record With {.Name = "SPT 1"}
        ' ReDim gives three points, indexes 0 to 2, which the loop sets to depths 1, 2 and 3.
        ReDim R.DP(2)
        For i = 0 To 2
            R.DP(i).Z = i + 1
        Next
        ' Replaces the project's SPT list with this single record before the dialog opens.
        MOD_3D_Project.Project3D.SPT_Records = New List(Of MOD_SPT.SPT_Record) From {R}
        Dim after As New List(Of Double())
        FormHandlersTests.OpenDialog("FRM_SPT",
            Sub(f)
                Dim DGV As DataGridView = FormHandlersTests.M(f, "DGV")
                For k = 1 To 2
                    ' The first cell is reselected on each pass, so the second delete acts on the
                    ' row that now holds depth 2.
                    DGV.CurrentCell = DGV(0, 0)
                    FormHandlersTests.Click(FormHandlersTests.M(f, "BTN_DeleteLayer"))
                    Dim B As MOD_SPT.SPT_Record = FormHandlersTests.M(f, "BorTemp")(0)
                    ' The depths are copied into a new array on each pass, so after(0) keeps the
                    ' state from the first delete.
                    after.Add(B.DP.Select(Function(p) p.Z).ToArray())
                Next
            End Sub, 0, 0)
        Assert.Equal({2.0, 3.0}, after(0))
        Assert.Equal({3.0}, after(1))
    End Sub

    <Fact>
    Public Sub ClonedJointGetsAJointTag()
        Dim start As New FormHandlersTests()
        Dim J As New List(Of SegmentalJoint) From {New SegmentalJoint(True) With {.Name = "J1"}}
        Dim tag As String = Nothing
        FormHandlersTests.OpenDialog("FRM_SegmentalJoint",
            Sub(f)
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTN_Clone"))
                tag = FormHandlersTests.M(f, "L")(1).TAG
            End Sub, J, 0)
        Assert.StartsWith("SEGJOINT_", tag)
    End Sub

    <Fact>
    Public Sub SeismicDialogShowsTheStoredCustomWallHeight()
        Dim start As New FormHandlersTests()
        Dim S = MOD_3D_Project.Project3D.DesignSections(0).Staging(0).S(0)
        S.EQ_UseCustomHwall = True
        S.EQ_Hwall = 7.25
        Dim shown As String = Nothing
        FormHandlersTests.OpenDialog("FRM_SeismicNew",
            Sub(f) shown = FormHandlersTests.M(f, "TXT_Hwall").Text, 0, False, True, 0)
        Assert.Equal("7.25", shown)
    End Sub

End Class
