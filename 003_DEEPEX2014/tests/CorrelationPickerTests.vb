Imports DEEPEX2014.correlationControl

''' <summary>
''' The soil forms pick a value from a correlation with CorrelationValuePicker: a click on the graph
''' takes x there and y on the chosen curve.
''' </summary>
Public Class CorrelationPickerTests

    <Fact>
    Public Sub ClickPicksTheChosenCurvesValueAtTheClickedX()
        Dim picker As New CorrelationValuePicker("N60 to friction angle", "N60", "phi")
        picker.Size = New Drawing.Size(400, 300)
        picker.addCurve(New GraphCurve("linear", Drawing.Color.Blue, {0.0, 50.0}, {28.0, 43.0}))
        picker.cmbCurves.SelectedIndex = 0
        picker.GraphControl.AxisChange()
        Dim pt = picker.GraphControl.GraphPane.GeneralTransform(20.0, 10.0, ZedGraph.CoordType.AxisXYScale)
        Dim click As New MouseEventArgs(MouseButtons.Left, 1, CInt(pt.X), CInt(pt.Y), 0)
        GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(picker.GraphControl, {click})

        Assert.InRange(picker.SelectedXValue, 19.5, 20.5)
        Assert.Equal(28.0 + 0.3 * picker.SelectedXValue, picker.SelectedYValue, 6)
    End Sub
End Class
