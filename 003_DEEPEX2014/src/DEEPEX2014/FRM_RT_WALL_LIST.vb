' Lets the user manage the project's RT wall sections on working copies and commits them only when
' the dialog is accepted. The parameterless constructor copies each section into RTtemp and shows
' the form modally. Once OK has set GetVals, it rebuilds Project3D.RT_WallSections from those
' copies and remaps every stage's wall index. iItems runs parallel to RTtemp and holds each copy's
' original index, or -1 for entries created in the dialog. Changing the list selection redraws the
' preview through DrawWallSectionTemp and DrawRT_Wall.
Namespace DEEPEX2014
Public Class FRM_RT_WALL_LIST

    ''' <summary>
    ''' Working copies, kept in the same order as the LST entries so a list index addresses both.
    ''' </summary>
    Private RTtemp As List(Of RT_Wall) = New List(Of RT_Wall)
    ''' <summary>
    ''' For each RTtemp entry, its index in Project3D.RT_WallSections before editing, or -1 if it
    ''' was added here.
    ''' </summary>
    Private iItems As List(Of Integer) = New List(Of Integer)

    Public GetVals As Boolean

    ''' <summary>
    ''' Source index for Paste and New, set by Copy; it stays 0 until Copy is pressed.
    ''' </summary>
    Public iSelected As Integer

    Dim bmpGEN As Bitmap

    ''' <summary>
    ''' Builds and localizes the form for the XML export only; it loads no walls and does not show
    ''' the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        InitializeComponent()

        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)

    End Sub

    Public Sub New()

        InitializeComponent()

        InitFormLocale(Me)

        For I = 0 To Project3D.RT_WallSections.Count - 1
            Dim newRTw As New RT_Wall

            Copy_RT_Wall(Project3D.RT_WallSections(I), newRTw)

            ' Every copy takes its path from the first wall of the first design section.
            Set_RT_WallPath(newRTw, Project3D.DesignSections(0).MyWall(0), Project3D.GeneralInfo, Project3D)


            RTtemp.Add(newRTw)
            iItems.Add(I)

            LST.Items.Add(RTtemp(I).Name)

        Next

        ' Setting the selection raises SelectedIndexChanged, which draws the first wall.
        LST.SelectedIndex = 0

        ' Blocks until OK or Cancel hides the form.
        Me.ShowDialog()

        If GetVals Then

            ' The project list is refilled with fresh copies, so it holds no references to RTtemp.
            Project3D.RT_WallSections.Clear()

            For I = 0 To RTtemp.Count - 1
                Dim newRT As New RT_Wall

                Copy_RT_Wall(RTtemp(I), newRT)

                Project3D.RT_WallSections.Add(newRT)
            Next

            'get index of rt_wall 
            For Each Dsec In Project3D.DesignSections

                For I = 0 To Dsec.GetNumberOfWalls

                    Dim Windex As Integer = -1

                    ' Finds where the stage's original wall now sits; with originals 0 to 2 and
                    ' one duplicate marked -1, a stage on 2 stays on 2.
                    For Q = 0 To iItems.Count - 1
                        If iItems(Q) = Dsec.Staging(I).MyWall.MyRT_WallIndex Then Windex = Q


                    Next

                    ' An index with no match becomes 0, the first wall.
                    Windex = Math.Max(Windex, 0)

                    Dsec.Staging(I).MyWall.MyRT_WallIndex = Windex

                    ' Stages are rechecked because their wall section may have changed.
                    Recheck_Stages(Dsec.ProjectInfo, Dsec, Project3D)


                Next

            Next
        End If

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        GetVals = True
        Me.Hide()

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click

        Me.Hide()

    End Sub

    Private Sub BTN_Duplicate_Click(sender As Object, e As EventArgs) Handles BTN_Duplicate.Click

        Dim index As Integer = LST.SelectedIndex
        ' -1 marks an entry with no original section to map from.
        iItems.Add(-1)

        Dim newRT As New RT_Wall

        Copy_RT_Wall(RTtemp(index), newRT)

        ' The name uses the source position plus one, so duplicating entry 2 gives "New RT 3".
        newRT.Name = "New RT " & index + 1

        RTtemp.Add(newRT)

        LST.Items.Add(newRT.Name)

        LST.SelectedIndex = RTtemp.Count - 1

    End Sub

    Private Sub RBTN_Copy_Click(sender As Object, e As EventArgs) Handles RBTN_Copy.Click

        iSelected = LST.SelectedIndex

    End Sub

    Private Sub RBTN_Paste_Click(sender As Object, e As EventArgs) Handles RBTN_Paste.Click

        ' Only the upper bound is checked before using iSelected.
        If iSelected > LST.Items.Count - 1 Then Exit Sub

        Dim index As Integer = LST.SelectedIndex

        Dim holdname = RTtemp(index).Name

        Copy_RT_Wall(RTtemp(iSelected), RTtemp(index))

        ' Paste copies the wall data but keeps the target's own name.
        RTtemp(index).Name = holdname

    End Sub

    Private Sub DrawWallSectionTemp()

        ' The old bitmap is disposed only after the picture box shows the new one.
        Dim oldBmp As Bitmap = bmpGEN
        bmpGEN = New Bitmap(PIC_Draw1.Width, PIC_Draw1.Height)

        Dim g As Graphics = Graphics.FromImage(bmpGEN)

        g.Clear(PIC_Draw1.BackColor)

        Dim Hh = PIC_Draw1.Height
        Dim MW = PIC_Draw1.Width

        DrawRT_Wall(g, Hh, MW)
        g.Dispose()

        PIC_Draw1.Image = bmpGEN
        If oldBmp IsNot Nothing Then oldBmp.Dispose()
        PIC_Draw1.Refresh()

    End Sub
    Private Sub DrawRT_Wall(ByRef g As Graphics, ByRef MyHeight As Integer, ByRef MyWidth As Integer)

        Dim GraphSettings As GraphSetting
        Dim I, W As Integer
        Dim ItTextHeight As Double = 60
        Dim ItTextWidth As Double = 40

        Dim ScaleF As Double

        Dim DepthOffset As Double = 10

        ' When UnitSystem is above 1, the vertical padding is 3 instead of 10.
        If Project3D.GeneralInfo.UnitSystem > 1 Then DepthOffset = 3

        Try


            ' Math.Max turns a -1 selection into the first wall.
            Dim wall As RT_Wall = RTtemp(Math.Max(LST.SelectedIndex, 0))

            g.Clear(PIC_Draw1.BackColor)

            W = wall.x.GetUpperBound(0)

            GraphSettings.Xmin = wall.x(0)
            GraphSettings.Xmax = wall.x(0)
            GraphSettings.Ymin = wall.y(0)
            GraphSettings.Ymax = wall.y(0)

            For I = 1 To W
                GraphSettings.Xmin = Math.Min(wall.x(I), GraphSettings.Xmin)
                GraphSettings.Xmax = Math.Max(wall.x(I), GraphSettings.Xmax)
                GraphSettings.Ymin = Math.Min(wall.y(I), GraphSettings.Ymin)
                GraphSettings.Ymax = Math.Max(wall.y(I), GraphSettings.Ymax)
            Next

            ' The bounding box is widened by 2 on each side and by DepthOffset vertically.
            GraphSettings.Xmin += -2 : GraphSettings.Xmax += 2

            GraphSettings.UseAutoScale = True
            GraphSettings.ReverseY = True

            GraphSettings.Ymax += DepthOffset : GraphSettings.Ymin += -DepthOffset

            SetDrawingScales(GraphSettings, MyWidth, MyHeight, ItTextHeight, ItTextWidth)

            ' Both axes use the smaller scale to keep the shape undistorted; ScaleX 4 and ScaleY
            ' 2.5 both become 2.5.
            ScaleF = Math.Min(GraphSettings.ScaleX, GraphSettings.ScaleY)

            GraphSettings.ScaleX = ScaleF
            GraphSettings.ScaleY = ScaleF

            Dim DrawTopOffset As Double = 5

            If Project3D.GeneralInfo.UnitSystem > 1 Then DrawTopOffset = 2

            Dim SoilSurfaceY As Double = Project3D.DesignSections(0).MyWall(0).Y
            SoilSurfaceY += -DrawTopOffset
            ' With wall Y 0 and offset 5, the soil band runs from -5 to 5.
            Dim SoilBotDrawY As Double = SoilSurfaceY + 2 * DrawTopOffset

            Draw_RetainingWall(g, GraphSettings, ItTextHeight, ItTextWidth, wall, Show_Reinforcement, Project3D.GeneralInfo.UnitSystem,
                               Project3D.GeneralInfo, True, True, SoilSurfaceY, SoilBotDrawY, Project3D.Soils, Project3D.HelicalAnchors, Project3D.NonHelicalSections)
            I = I
        Catch ex As Exception

        End Try

    End Sub

    Private Sub RBTN_New_Click(sender As Object, e As EventArgs) Handles RBTN_New.Click

        Dim index As Integer = RTtemp.Count - 1

        ' The name comes from the last entry, but the data comes from iSelected.
        Dim newname = RTtemp(index).Name & " copy"

        Dim newRT As New RT_Wall

        Copy_RT_Wall(RTtemp(iSelected), newRT)

        newRT.Name = newname

        RTtemp.Add(newRT)
        iItems.Add(-1)
        LST.Items.Add(newname)

    End Sub
    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged

        DrawWallSectionTemp()

    End Sub

    Private Sub BTN_EDIT_Click(sender As Object, e As EventArgs) Handles BTN_EDIT.Click

        If LST.SelectedIndex < 0 Then Exit Sub

        Dim i As Integer = LST.SelectedIndex

        Dim Edited As Boolean

        Dim Rtwact = New FRM_RT_Wall(RTtemp(i), Edited)

        ' The list text and preview refresh only when Edited comes back True.
        If Edited Then
            LST.Items(i) = RTtemp(i).Name
            DrawWallSectionTemp()

        End If

    End Sub
End Class
End Namespace
