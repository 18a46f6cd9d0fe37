Imports System.Reflection
Imports DEEPEX2014
Imports DEEPEX2014.MOD_Struts3D

''' <summary>
''' 3D dialogs (issue 90, group e): what the user sets reaches the strut the dialog edits, and
''' nothing else of it changes.
''' </summary>
Public Class Mends90ETests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Public Sub New()
        If MySite Is Nothing Then MySite = New Saite()
    End Sub

    ''' <summary>A form built as the localisation export builds it: controls only, no dialog.</summary>
    Private Shared Function Build(Of T As Form)() As T
        Dim X As New Xml.XmlDocument
        Dim N = X.CreateElement("forms")
        X.AppendChild(N)
        Return CType(Activator.CreateInstance(GetType(T), X, N), T)
    End Function

    Private Shared Sub CallPrivate(f As Object, name As String, ParamArray args As Object())
        f.GetType.GetMethod(name, BF).Invoke(f, args)
    End Sub

    <Fact>
    Public Sub StrutEndsOnNodesKeepTheNodesPickedForEachEnd()
        Using f = Build(Of FRM_3DStruts)()
            For k = 0 To 5
                f.CBX_GNode1.Items.Add("N" & k)
                f.CBX_GNode2.Items.Add("N" & k)
            Next
            f.RB_GenNode1.Checked = True
            f.RB_GenNode2.Checked = True
            f.CBX_GNode1.SelectedIndex = 2
            f.CBX_GNode2.SelectedIndex = 5
            For Each t In {f.TXT_Coff1, f.TXT_Coff2, f.TXT_AngleXY, f.TXT_AngleZ, f.TXT_Luser}
                t.Text = "0"
            Next
            Dim S As New Strut3DD
            CallPrivate(f, "Get_Strut", S, Nothing)
            Assert.Equal(2, S.N1)
            Assert.Equal(5, S.N2)
        End Using
    End Sub

    <Fact>
    Public Sub StrutOffsetEditKeepsTheWaleOfTheStart()
        Using f = Build(Of FRM_3DStruts)()
            f.STR3D.Add(New Strut3DD)
            f.LST_Struts.Items.Add("S1")
            f.LST_Struts.SelectedIndex = 0
            f.STR3D(0).WL1_Index = 3
            f.TXT_Off12.Text = "1.5"
            f.TXT_Off22.Text = "2"
            CallPrivate(f, "TXT_Off12VALidated", f.TXT_Off12, EventArgs.Empty)
            Assert.Equal(1.5, f.STR3D(0).OFFset1)
            Assert.Equal(3, f.STR3D(0).WL1_Index)
        End Using
    End Sub
End Class
