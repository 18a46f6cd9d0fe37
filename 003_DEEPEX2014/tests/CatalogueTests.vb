Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' The section catalogues under TXTdata (sheet piles, steel members, pipes), read
''' by the program's own readers and the forms that call them, on a new project made by the start.
''' </summary>
Public Class CatalogueTests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static
    Private Shared ReadOnly App As Assembly = GetType(DeepMainElegant).Assembly
    Private Shared ProjectMade As Boolean
    ''' <summary>Texts of the message boxes shown while a form of a test was open.</summary>
    Private Shared ReadOnly Boxes As New List(Of String)

    Public Sub New()
        If ProjectMade Then Return
        ModMain.VersionRelease = False
        Dim main = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(DeepMainElegant))
        Dim Call1 = Sub(n As String, args0 As Object()) GetType(DeepMainElegant).GetMethod(n, BF).Invoke(main, args0)
        Call1("SetParentAndOtherDirectories", {})
        Dim dir = IO.Path.GetDirectoryName(New Uri(GetType(CatalogueTests).Assembly.CodeBase).LocalPath)
        ModMain.ParentDirectory = dir.Substring(0, dir.Length - 3) & "\"
        MOD_WallTypeClass.SetDefaultWallTypeClasses()
        Dim UC = App.GetType("DEEPEX2014.MOD_UnitConversions"), U = UC.GetField("UnitConvert", BF)
        Dim ua = New Object() {U.GetValue(Nothing)}
        UC.GetMethod("SetNewUnitConversions", BF).Invoke(Nothing, ua)
        U.SetValue(Nothing, ua(0))
        MOD_ConcreteCode.SetDefaultConcreteCodes()
        Dim P = MOD_3D_Project.Project3D
        P.DesignSections = {New MOD_DesignSectionClass.DesignSection}
        Dim a As Object() = {P.DesignSections, True, False, P}
        Dim closer = CloseMessageBoxes()
        Call1("CreateNewProject", a)
        closer.Dispose()
        P.DesignSections = a(0)
        ProjectMade = True
    End Sub

    Private Shared Function CloseMessageBoxes() As Timer
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                For Each f In Application.OpenForms.Cast(Of Form).ToList
                                    If f.GetType.Assembly IsNot App AndAlso f.Visible Then
                                        Boxes.Add(f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                        f.Close()
                                    End If
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function

    ''' <summary>Builds a form as its caller does; act runs on it once its dialog shows, then it is cancelled.</summary>
    Private Shared Sub OpenDialog(typeName As String, act As Action(Of Object), ParamArray args As Object())
        Dim T = App.GetType("DEEPEX2014." & typeName)
        Dim failure As Exception = Nothing
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType Is T AndAlso x.Visible)
                                If f Is Nothing Then Return
                                tm.Stop()
                                Try
                                    act(f)
                                Catch ex As Exception
                                    failure = ex
                                End Try
                                f.DialogResult = DialogResult.Cancel
                                f.Hide()
                            End Sub
        Boxes.Clear()
        Dim closer = CloseMessageBoxes()
        tm.Start()
        Activator.CreateInstance(T, BF, Nothing, args, Nothing)
        tm.Dispose()
        closer.Dispose()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Private Shared Function M(o As Object, name As String) As Object
        Dim t As Type = o.GetType
        While t IsNot Nothing
            Dim p = t.GetProperty(name, BF Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(o)
            Dim fi = t.GetField(name, BF Or BindingFlags.DeclaredOnly)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            t = t.BaseType
        End While
        Throw New MissingMemberException(o.GetType.Name, name)
    End Function

    <Fact>
    Public Sub WallFormListsTheSheetPilesAndThePickedOneGivesItsSectionModulus()
        Dim sxx As String = Nothing
        OpenDialog("FRM_Wall",
            Sub(f)
                Assert.Contains("ARCELORMITTAL", CType(M(f, "CBX_SHEET_MAN"), ComboBox).Items.Cast(Of String))
                ' the first maker and country are chosen: the list holds that maker's sections
                Dim cb = M(f, "CBX_SheetPile1A")
                cb.SelectedIndex = cb.Items.IndexOf("PZ22")
                sxx = M(f, "TXT_SxxSheet").Text
            End Sub, False, 0, False, True)
        Assert.Empty(Boxes)
        ' PZ22 in a project in US units: 18.1 in3/ft of wall
        Assert.Equal("18.1", sxx)
    End Sub

    <Fact>
    Public Sub SteelSectionPickedGivesItsPropertiesAndTheListKeepsItsStandard()
        Dim B As New MOD_SteelBeams.SteelBeam
        Assert.True(MOD_SteelBeams.GetSteelBeamFromDataBaseNew("hp14x73", B, False, 1, False))
        Assert.Equal({13.6, 14.6, 0.505, 729, 118, 107}, {B.D, B.bf, B.tw, B.Ixx, B.Zxx, B.Sxx})
        ' an EN section read in inches: HEB300 Wpl.y 1869 cm3 = 114.05 in3
        Assert.True(MOD_SteelBeams.GetSteelBeamFromDataBaseNew("HEB300", B, True, 1, True))
        Assert.Equal(114.1, B.Zxx)
        Dim cbx As New ComboBox
        MOD_SteelBeams.UpdateBeamListFromDataBase(cbx, 2, True, False, True, False)
        Assert.Equal({"IPE300", "HEB200", "HEB300"}, cbx.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub PipePickedFromTheListGivesItsDiameterAndWall()
        Dim got As String = Nothing
        OpenDialog("FRM_SteelBeam",
            Sub(f)
                Dim cb As ComboBox = M(f, "CBX_Pipe")
                ' a project of every size standard lists the US and the EN pipes
                Assert.Equal(8, cb.Items.Count)
                cb.SelectedIndex = cb.Items.IndexOf("PP8.625x0.322 (NOM 8 STD)")
                got = M(f, "TXT_D").Text & " " & M(f, "TXT_Tw").Text & " " & M(f, "TXT_Ixx").Text
            End Sub, New MOD_SteelBeams.SteelBeam, True, True, True, False)
        ' NPS 8 standard weight: OD 8.625 in, wall 0.322 in, I 72.5 in4
        Assert.Equal("8.625 0.322 72.49", got)
    End Sub
End Class
