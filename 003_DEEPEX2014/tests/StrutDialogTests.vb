' Each test builds a 3D strut dialog, fills its controls directly and calls a private handler by
' name. It then checks the values that end up on the strut. Node choices and offset edits must not
' disturb other fields.
Imports DEEPEX2014
Imports DEEPEX2014.MOD_Struts3D

''' <summary>
''' 3D dialogs: what the user sets reaches the strut the dialog edits, and nothing else of it
''' changes.
''' </summary>
Public Class StrutDialogTests
    Public Sub New()
        ' MySite is created only when it is absent, so every test shares one instance.
        If MySite Is Nothing Then MySite = New Saite()
    End Sub

    <Fact>
    Public Sub StrutEndsOnNodesKeepTheNodesPickedForEachEnd()
        Using f = InputDialogTests.Build(Of FRM_3DStruts)()
            For k = 0 To 5
                f.CBX_GNode1.Items.Add("N" & k)
                f.CBX_GNode2.Items.Add("N" & k)
            Next
            f.RB_GenNode1.Checked = True
            f.RB_GenNode2.Checked = True
            ' The two ends get different indices, so a swap or a shared index would fail the
            ' asserts.
            f.CBX_GNode1.SelectedIndex = 2
            f.CBX_GNode2.SelectedIndex = 5
            For Each t In {f.TXT_Coff1, f.TXT_Coff2, f.TXT_AngleXY, f.TXT_AngleZ, f.TXT_Luser}
                t.Text = "0"
            Next
            Dim S As New Strut3DD
            InputDialogTests.CallPrivate(f, "Get_Strut", S, Nothing)
            Assert.Equal(2, S.N1)
            Assert.Equal(5, S.N2)
        End Using
    End Sub

    <Fact>
    Public Sub StrutOffsetEditKeepsTheWaleOfTheStart()
        Using f = InputDialogTests.Build(Of FRM_3DStruts)()
            f.STR3D.Add(New Strut3DD)
            f.LST_Struts.Items.Add("S1")
            f.LST_Struts.SelectedIndex = 0
            ' The wale index is set before the edit so the test can show the offset handler leaves
            ' it at 3.
            f.STR3D(0).WL1_Index = 3
            f.TXT_Off12.Text = "1.5"
            f.TXT_Off22.Text = "2"
            InputDialogTests.CallPrivate(f, "TXT_Off12VALidated", f.TXT_Off12, EventArgs.Empty)
            Assert.Equal(1.5, f.STR3D(0).OFFset1)
            Assert.Equal(3, f.STR3D(0).WL1_Index)
        End Using
    End Sub
End Class
