' Tests that fill a dialog's controls as a user would, then call the private method that reads
' them back and check the object being edited. Build creates forms through their constructor that
' takes an XML document and node, so no dialog is shown. CallPrivate reaches the form's private
' handlers by reflection. The railway test instead opens the dialog through
' FormHandlersTests.OpenDialog and catches the exception it raises.
Imports System.Reflection
Imports DEEPEX2014
Imports DEEPEX2014.MOD_InclinoViewer

''' <summary>
''' Input dialogs: what the user sets reaches the object the dialog edits, and a value that cannot
''' be read leaves that object as it was.
''' </summary>
Public Class InputDialogTests
    ''' <summary>
    ''' Without the Public flag, GetMethod finds only non-public instance methods, which is where
    ''' the form handlers sit.
    ''' </summary>
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Public Sub New()
        If MySite Is Nothing Then MySite = New Saite()
    End Sub

    ''' <summary>A form built as the localisation export builds it: controls only, no dialog.</summary>
    Friend Shared Function Build(Of T As Form)() As T
        Dim X As New Xml.XmlDocument
        Dim N = X.CreateElement("forms")
        X.AppendChild(N)
        ' Activator passes X and the attached node N to a constructor taking exactly these two
        ' arguments; a form without one makes CreateInstance throw.
        Return CType(Activator.CreateInstance(GetType(T), X, N), T)
    End Function

    Friend Shared Sub CallPrivate(f As Object, name As String, ParamArray args As Object())
        ' An unknown name leaves GetMethod returning Nothing, so Invoke then fails. An exception
        ' raised inside the handler arrives wrapped in a TargetInvocationException.
        f.GetType.GetMethod(name, BF).Invoke(f, args)
    End Sub

    <Fact>
    Public Sub MomentLoadForAllStagesIsActiveInEveryStage()
        Using f = Build(Of FRM_MomentLoad)()
            ' Three stages, all inactive and zero. With "all stages" chosen, M of 5 and the active
            ' flag must reach every one of them.
            Dim L As New MomentLoad With {.IsActive = {False, False, False}, .M = {0, 0, 0}, .IsFavorable = {False, False, False}}
            f.TXT_X.Text = "0" : f.TXT_Z.Text = "0" : f.TXT_M.Text = "5"
            f.RB_PrestALL.Checked = True
            f.CHK_Active.Checked = True
            CallPrivate(f, "GetLineLoadForm", L, 1)
            Assert.Equal({True, True, True}, L.IsActive)
            Assert.Equal({5.0, 5.0, 5.0}, L.M)
        End Using
    End Sub

    <Fact>
    Public Sub InclinometerAxisSetBeforeAnyScaleExistsIsKept()
        Using f = Build(Of FRM_InclinometerSettings)()
            Dim I As New Inclino
            ' No cumulative scale exists yet, so GetMyForm must create it before it can store the
            ' custom axis.
            Assert.Null(I.GraphScaleCumulative)
            f.CHK_IsHorizontal.Checked = False
            f.CHK_CustomX.Checked = True
            f.TXT_Xmax.Text = "50" : f.TXT_xMin.Text = "-50"
            CallPrivate(f, "GetMyForm", I)
            Assert.True(I.GraphScaleCumulative.Xaxis.IsCustom)
            Assert.Equal(50.0, CDbl(I.GraphScaleCumulative.Xaxis.Max))
            Assert.Equal(-50.0, CDbl(I.GraphScaleCumulative.Xaxis.Min))
        End Using
    End Sub

    <Fact>
    Public Sub UntickedLoadCombinationLocksTheListButNotTheBox()
        Dim old = MOD_LoadCombinations.LoadCombinations
        ' The shared LoadCombinations is replaced with two entries so the list has items, and
        ' restored in Finally so other tests see the old array.
        MOD_LoadCombinations.LoadCombinations = {New LoadCombination, New LoadCombination}
        Try
            Using f = Build(Of FRM_SelectLoadCombination)()
                f.CHK_UseLC.Checked = True
                Assert.True(f.CBX_LoadCombs.Enabled)
                f.CHK_UseLC.Checked = False
                Assert.False(f.CBX_LoadCombs.Enabled)
                ' the box sits on the panel: it stays there to be ticked again
                Assert.True(f.PANEL_LoadComb.Enabled)
            End Using
        Finally
            MOD_LoadCombinations.LoadCombinations = old
        End Try
    End Sub

    <Fact>
    Public Sub RailwayProfileIsUnchangedWhenAValueCannotBeRead()
        Dim o As New RailwaySpeedProfile With {.Name = "P1", .Acceleration = 1.0}
        ' Record.Exception catches what OpenDialog throws; GetBaseException then unwraps any
        ' wrapping down to the innermost FormatException.
        Dim ex = Record.Exception(
            Sub() FormHandlersTests.OpenDialog("FRM_RailwaySpeedProfile",
                Sub(f)
                    Dim r = CType(f, FRM_RailwaySpeedProfile)
                    r.TXT_Name.Text = "P2"
                    r.TXT_Acceleration.Text = "fast"
                    r.GetVals = True
                End Sub, o))
        ' OK was pressed and the text could not be read
        Assert.IsType(Of FormatException)(ex.GetBaseException)
        ' The name typed before the bad number is not applied either, so no value is copied into
        ' the profile unless all of them are read.
        Assert.Equal("P1", o.Name)
        Assert.Equal(1.0, o.Acceleration)
    End Sub
End Class
