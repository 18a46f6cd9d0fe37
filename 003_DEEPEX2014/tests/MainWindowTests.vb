Imports System.Threading
Imports DEEPEX2014

''' <summary>
''' The start, from behind the licence check: as the program's development build does, the test sets
''' VersionRelease to False itself, builds the main window and closes it once it shows.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub MainWindowShowsItsRibbonTreeAndDrawingArea()
        Dim failure As Exception = Nothing
        Dim tabs As Integer, groups As Integer, buttons As Integer, shown As Boolean, treeShown As Boolean, drawingShown As Boolean
        Dim t As New Thread(
            Sub()
                Try
                    ModMain.VersionRelease = False
                    Dim closer As New System.Windows.Forms.Timer With {.Interval = 500}
                    AddHandler closer.Tick,
                        Sub()
                            For Each f As Form In Application.OpenForms
                                Dim w = TryCast(f, DeepMainElegant)
                                If w Is Nothing OrElse Not w.Visible Then Continue For
                                closer.Stop()
                                shown = True
                                tabs = w.Ribbon1.TabPages.Count
                                groups = CountOf(Of Elegant.Ui.RibbonGroup)(w.Ribbon1)
                                buttons = CountOf(Of Elegant.Ui.Button)(w.Ribbon1)
                                treeShown = w.TREE_ALL.FindForm() Is w
                                drawingShown = w.TabControlDesignSection.FindForm() Is w
                                w.Close()
                                Exit For
                            Next
                        End Sub
                    closer.Start()
                    Dim main As New DeepMainElegant(" ")
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Assert.True(t.Join(TimeSpan.FromMinutes(4)), "the main window did not close")
        If failure IsNot Nothing Then Throw failure
        Assert.True(shown)
        Assert.True(tabs > 5, "ribbon tabs: " & tabs)
        Assert.True(groups > 20, "ribbon groups: " & groups)
        Assert.True(buttons > 100, "ribbon buttons: " & buttons)
        Assert.True(treeShown, "the project tree is not on the window")
        Assert.True(drawingShown, "the drawing area is not on the window")
    End Sub

    Private Shared Function CountOf(Of T As Control)(c As Control) As Integer
        Dim n As Integer = 0
        For Each child As Control In c.Controls
            If TypeOf child Is T Then n += 1
            n += CountOf(Of T)(child)
        Next
        Return n
    End Function
End Class
