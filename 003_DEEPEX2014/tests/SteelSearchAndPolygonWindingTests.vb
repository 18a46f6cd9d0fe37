' Three separate routines are checked: the critical-wall search for one design section, the
' clockwise test for a plan outline, and the copying of a direct shear test. The critical-wall
' search reads the section's staging list and its wall elements. It returns the largest strength
' ratio through ByRef arguments, along with whether a wall element holds it. The clockwise test is
' exercised with both a point list and a pair of coordinate arrays.
Imports DEEPEX2014

''' <summary>
''' The steel-code critical wall search, the polygon orientation test of the plan, and copying a
''' direct shear test.
''' </summary>
Public Class SteelSearchAndPolygonWindingTests

    <Fact>
    Public Sub SteelSearchFlagsAWallElementAsTheMaximumAndKeepsTheCallersFlag()
        ' One wall at 0.5 and one wall element of the same property at 0.9: the element governs.
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.Staging.Clear()
        Dim sh As New MOD_StageHolders.StageHolder
        sh.MyWall.MyWallIndex = 0
        sh.Wres.RES.STRmax = 0.5
        sh.S.Add(Nothing)
        DS.Staging.Add(sh)
        DS.WallElements.Clear()
        DS.WallElements.Add(New MOD_WallElements.WallElement With {.WallProperty = {0}, .STRmaxST = {0.9}, .STRmaxMST = {0.0}})
        Dim isElement As Boolean = False
        Dim STRmax As Double, iWmax As Integer, isElementMax As Boolean
        ' The search reports the element through isElementMax, while isElement, passed in as
        ' False, must come back unchanged.
        MOD_DesignSections.DetermineCriticalWallOrWallementSingleDSsteelSEC(0, isElement, 0, DS, New List(Of Integer), New List(Of Boolean), STRmax, iWmax, isElementMax)
        Assert.Equal(0.9, STRmax, 6)
        Assert.True(isElementMax)
        Assert.False(isElement)
    End Sub

    <Fact>
    Public Sub CounterClockwiseTriangleIsNotClockwise()
        ' (0,0) -> (1,0) -> (0,1) runs counter-clockwise.
        Dim p As New List(Of ModMain.Dpoint) From {
            New ModMain.Dpoint With {.X = 0, .Y = 0}, New ModMain.Dpoint With {.X = 1, .Y = 0}, New ModMain.Dpoint With {.X = 0, .Y = 1}}
        ' The shoelace sum for (0,0), (1,0), (0,1) is +1 (signed area +0.5), which is
        ' counter-clockwise in these axes.
        Assert.False(MOD_Draw2DPlan.Path_IsClockWise(p))
        p.Reverse()
        ' Reversing the points flips the sign of that sum, so the same triangle now reads
        ' clockwise.
        Assert.True(MOD_Draw2DPlan.Path_IsClockWise(p))
    End Sub

    <Fact>
    Public Sub CounterClockwiseTriangleGivenAsArraysIsNotClockwise()
        Dim x() As Double = {0, 1, 0}
        Dim y() As Double = {0, 0, 1}
        ' This is the same triangle given as separate X and Y arrays, so the array overload must
        ' agree with the point-list one.
        Assert.False(MOD_Draw2DPlan.Path_IsClockWise(x, y))
    End Sub

    <Fact>
    Public Sub ClonedDirectShearTestKeepsItsReadings()
        Dim t As New MOD_DirectShear.DirectShearTest
        t.Readings.Add(New MOD_DirectShear.DirectShearReading With {.DX = 0.1, .ShearStress = 12.5})
        t.Readings.Add(New MOD_DirectShear.DirectShearReading With {.DX = 0.2, .ShearStress = 20.0})
        Dim c = t.Clone()
        Assert.Equal(2, c.Readings.Count)
        Assert.Equal(20.0, c.Readings(1).ShearStress, 6)
        ' The clone holds its own reading objects rather than references to the original's.
        Assert.NotSame(t.Readings(0), c.Readings(0))
    End Sub

End Class
