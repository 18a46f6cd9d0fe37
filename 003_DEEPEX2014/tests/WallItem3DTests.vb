Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' The 3D wall item window's section list on a new project made by the program's start
''' (FormHandlersTests).
''' </summary>
Public Class WallItem3DTests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    <Fact>
    Public Sub SegmentOnTheLastSectionShowsThatSection()
        ' sections S0, S1, S2 and a segment whose default section is S2: the list shows S2 (the
        ' last entry was refused and S0 stayed shown)
        Dim start As New FormHandlersTests()
        Dim doc As New Xml.XmlDocument
        Dim node = doc.CreateElement("forms")
        doc.AppendChild(node)
        Dim f As New FRM_3DWallItem(doc, node)
        Dim dx As New DxLinkWrapperClass
        Dim cbx As ComboBox = FormHandlersTests.M(f, "CBX_WallSectionCustom")
        For Each t In {"S0", "S1", "S2"}
            dx.AddWallSection(New DeepExLink.WallSectionDx With {.Tag = t})
            cbx.Items.Add(t)
        Next
        cbx.SelectedIndex = 0
        GetType(FRM_3DWallItem).GetField("dxWrapper", BF).SetValue(f, dx)
        GetType(FRM_3DWallItem).GetMethod("UpdateItemsAndSection", BF).Invoke(f, {New DeepExLink.WallSegmentDx With {.DefaultSectionTag = "S2"}})
        Assert.Equal(2, cbx.SelectedIndex)
        f.Dispose()
    End Sub

End Class
