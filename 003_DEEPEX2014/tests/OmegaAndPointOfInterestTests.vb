Imports System.ComponentModel
Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' The omega entered for a column section and a cancelled points-of-interest edit, each through the
''' program's own form on a new project.
''' </summary>
Public Class OmegaAndPointOfInterestTests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>A new project made by the program's start, as the forms' handler tests make it.</summary>
    Public Sub New()
        Dim start As New FormHandlersTests()
    End Sub

    <Fact>
    Public Sub OmegaEnteredIsStoredInTheColumnSection()
        If MOD_ConcreteElements.Sections_Columns Is Nothing Then MOD_ConcreteElements.Sections_Columns = {New MOD_ConcreteSections.ConcreteSection(1)}
        MOD_ConcreteElements.Elements_Columns = {New MOD_ConcreteElements.ConcreteElement(1)}
        FormHandlersTests.OpenDialog("FRM_Omega",
            Sub(f)
                Dim T = CType(FormHandlersTests.M(f, "TXT_Omega"), Control)
                T.Text = "0.35"
                Dim e As New CancelEventArgs
                GetType(Control).GetMethod("OnValidating", BF).Invoke(T, {e})
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, 0, 0, 0, 0.0, 0.1, 0.2, 0.3, 0.9)
        Assert.Equal(0.35, MOD_ConcreteElements.Elements_Columns(0).Sections(0).omega)
    End Sub

    <Fact>
    Public Sub CancelledPointOfInterestEditLeavesTheCallersList()
        Dim o As New List(Of MOD_RoutingTransportation.PointOfInterest)
        o.Add(New MOD_RoutingTransportation.PointOfInterest With {.NAME = "Station", .LAT = 45, .LNG = 9})
        Dim first = o(0)
        FormHandlersTests.OpenDialog("FRM_PointOfInterest_Design",
            Sub(f)
                Dim D = CType(FormHandlersTests.M(f, "DGV_PontOfInterest"), DataGridView)
                D(1, 0).Value = "Edited"
                ' a click on a cell's content stores the grid; the dialog is then cancelled
                f.GetType.GetMethod("DGV_PontOfInterest_CellContentClick", BF).Invoke(f, {D, New DataGridViewCellEventArgs(1, 0)})
            End Sub, o)
        Assert.Single(o)
        Assert.Same(first, o(0))
        Assert.Equal("Station", o(0).NAME)
    End Sub

End Class
