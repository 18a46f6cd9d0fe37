' Checks that an embankment template's clone keeps its soil reinforcement settings, and that a
' revetment template written by WriteXMLlist and parsed back by ReadXMLlist keeps its toe, core
' extension and reinforcement spacing values.
Imports DEEPEX2014

''' <summary>
''' Embankment and breakwater templates: the copy the breakwater wizard edits and hands back, and
''' the template list saved with the project and read again.
''' </summary>
Public Class EmbankmentTemplateTests

    <Fact>
    Public Sub ACloneKeepsTheSoilReinforcementSettings()
        Dim T As New MOD_EmbankmentTemplate.EmbankmentTemplate With {.IncludeAllSoilRstages = True}
        ' Index is set on the nested SoilReinf after construction, so the clone must carry this
        ' nested value across too.
        T.SoilReinf.Index = 3
        Dim C = T.Clone()
        Assert.True(C.IncludeAllSoilRstages)
        Assert.Equal(3, C.SoilReinf.Index)
    End Sub

    <Fact>
    Public Sub ASavedRevetmentTemplateReadsBackWithItsToeAndReinforcementSettings()
        Dim T As New MOD_EmbankmentTemplate.EmbankmentTemplate With {
            .IsRevetment = True, .SPECIFY_TOE_ON_LEFT = False, .SPECIFY_TOE_ON_RIGHT = True,
            .SPECIFY_CORE_EXTENSION_RIGHT = True, .TOE_CORE_EXTENSION_RIGHT = 4, .TOE_CORE_HEIGHT_RIGHT = 3,
            .SoilReinfSpacingV = 0.5}
        Dim sb As New Text.StringBuilder
        ' Disposing the writer at the end of Using flushes it, so the builder holds the whole XML
        ' before LoadXml reads it.
        Using w = Xml.XmlWriter.Create(sb)
            MOD_EmbankmentTemplate.EmbankmentTemplate.WriteXMLlist(w, New List(Of MOD_EmbankmentTemplate.EmbankmentTemplate) From {T})
        End Using
        Dim doc As New Xml.XmlDocument
        doc.LoadXml(sb.ToString())
        ' L starts as Nothing and L(0) is read next, so ReadXMLlist has to create and fill the
        ' list itself.
        Dim L As List(Of MOD_EmbankmentTemplate.EmbankmentTemplate) = Nothing
        MOD_EmbankmentTemplate.EmbankmentTemplate.ReadXMLlist(doc.DocumentElement.ChildNodes, L)
        Dim R = L(0)
        Assert.True(R.IsRevetment)
        Assert.False(R.SPECIFY_TOE_ON_LEFT)
        Assert.True(R.SPECIFY_TOE_ON_RIGHT)
        Assert.True(R.SPECIFY_CORE_EXTENSION_RIGHT)
        Assert.Equal(4.0, R.TOE_CORE_EXTENSION_RIGHT)
        Assert.Equal(3.0, R.TOE_CORE_HEIGHT_RIGHT)
        Assert.Equal(0.5, R.SoilReinfSpacingV)
    End Sub
End Class
