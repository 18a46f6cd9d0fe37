Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' The footing that a deleted grid row stands for, the roll sizes and weight that the geogrid
''' catalogue passes on, and the stored time of an HDPE material's elasticity point when a number is
''' typed into its time cell, each run on plain input through the program's own forms.
''' </summary>
Public Class FootingGridAndGeogridTests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>A new project made by the program's start, as the forms' handler tests make it.</summary>
    Public Sub New()
        Dim start As New FormHandlersTests()
    End Sub

    <Fact>
    Public Sub DeletingARowOtherThanTheCurrentOneErasesThatRowsFooting()
        ' two footings, the current cell on the first; the user deletes the second row
        MOD_3D_Project.Project3D.Footings.Clear()
        FormHandlersTests.OpenDialog("FRM_FootingsManual",
            Sub(f)
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTN_Add_SurW"))
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTN_Add_SurW"))
                Dim D = CType(FormHandlersTests.M(f, "DGR"), DataGridView)
                Assert.Equal(2, D.Rows.Count)
                D.CurrentCell = D(0, 0)
                GetType(DataGridView).GetMethod("OnUserDeletingRow", BF).Invoke(D, {New DataGridViewRowCancelEventArgs(D.Rows(1))})
            End Sub, 0, 0)
        ' the footing of the deleted row is gone (the current row's footing was erased: Footing 1 left)
        Assert.Equal({"Footing 0"}, MOD_3D_Project.Project3D.Footings.Select(Function(x) x.Name).ToArray)
    End Sub

    <Fact>
    Public Sub GeogridRollLengthWidthAndWeightComeFromTheirColumns()
        ' a catalogue row: roll length 50, roll width 4, roll weight 30
        Dim x As New Xml.XmlDocument
        Dim node = x.CreateElement("Forms")
        x.AppendChild(node)
        Using f As New FRM_GeogridData(x, node)
            Dim D = CType(FormHandlersTests.M(f, "DGV"), DataGridView)
            D.Rows.Add("G1", "NO", 10, 12, 90, 50, 4, 30, 1, 1, 1, 1, 1, 1, 1, 0.5, "PP", 2)
            D.CurrentCell = D(0, 0)
            GetType(FRM_GeogridData).GetMethod("BTNOk_Click", BF).Invoke(f, {Nothing, EventArgs.Empty})
            Assert.True(f.PassValues)
            ' the weight was read from the length column (50), the width from the weight (30)
            Assert.Equal(30.0, f.Rweight)
            Assert.Equal(12.5, f.LL / f.LW, 9)
        End Using
    End Sub

    <Fact>
    Public Sub TypingANumberInTheElasticityTimeCellKeepsTheStoredTime()
        ' a material with the typical time frame; the user types 100 into the time of the 10 h point
        Dim mat As New MOD_HDPE_MATERIALS.HDPE_Material
        mat.NAME = "MAT1"
        mat.ET = MOD_HDPE_MATERIALS.ElasticityVsTime.GenereteTypicalTimeFrame(1000)
        Dim T10 As Date = mat.ET(1).T
        Dim kept As Date
        FormHandlersTests.OpenDialog("FRM_HDPE_Materials",
            Sub(f)
                Dim D = CType(FormHandlersTests.M(f, "DGV_E"), DataGridView)
                D(0, 1).Value = "100"
                GetType(FRM_HDPE_Materials).GetMethod("DGV_ET_CellValidated", BF).Invoke(f, {D, New DataGridViewCellEventArgs(0, 1)})
                kept = FormHandlersTests.M(f, "L")(0).ET(1).T
            End Sub, New List(Of MOD_HDPE_MATERIALS.HDPE_Material) From {mat})
        ' the time was reset to the default date, 10 hours before the point's own
        Assert.Equal(T10, kept)
    End Sub

End Class
