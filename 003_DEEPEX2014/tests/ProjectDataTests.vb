Imports DEEPEX2014

''' <summary>
''' Spoken numbers read by the speech commands: number words become the value that was said.
''' </summary>
Public Class SpokenNumberTests

    <Fact>
    Public Sub TensBeforeAnOrderAreScaledWithTheUnits()
        ' "twenty five thousand" is (20 + 5) x 1000, not 20 + 5 x 1000.
        Dim R As New MOD_NumberRecognizer.NumberRecognizer
        Dim L = R.SynthesizeNumberList(New List(Of String) From {"twenty", "five", "thousand"})
        Assert.Equal(New List(Of Double) From {25000.0}, L)
    End Sub

    <Fact>
    Public Sub FortyIsANumberWord()
        ' "forty two" is one number, 40 + 2.
        Dim R As New MOD_NumberRecognizer.NumberRecognizer
        Dim L = R.SynthesizeNumberList(New List(Of String) From {"forty", "two"})
        Assert.Equal(New List(Of Double) From {42.0}, L)
    End Sub
End Class
