' Provides a form for editing a generic tunnel cross-section: one external polyline and a list of
' named internal segments, each polyline a list of line or arc points. The constructor clones the
' section passed in, and every grid and button works on that clone (GenericTunTemp). Grid edits
' flow back through FormToTunnelSectionEx and FormToTunnelSectionInt, which rebuild the clone's
' point lists wholesale from the grid rows. TunnelSectionToForm* do the reverse to fill the grids.
' Only OK copies the clone onto GenericTunRef and subdivides its areas; Cancel just closes, so the
' caller's section is left as it was.
Namespace DEEPEX2014
Partial Friend Class FRM_DrawGenericTunnel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Working copy of the section; replaced by the clone in the tunnel constructor and written
    ''' back only in BTNOk_Click.
    ''' </summary>
    Dim GenericTunTemp As New genericTunnelSection
    Dim Usersegmentlist As New List(Of userSegment)
    Dim rtextbox As String = ""
    Dim Gotox As Integer = 0
    Dim dotvaluezero As String = "0"
    Dim SelectTool As Boolean = True
    Dim Dragpoint As New List(Of Integer)
    Dim dragpoint2 As New List(Of Integer)
    Dim dragpointPointCounter As Integer = 0
    Dim dragpointPointCounter2 As Integer = 0


    Dim moveInsideDrawWindowXY As New List(Of Double)
    Dim seeimage As Boolean = True
    ''' <summary>
    ''' Selects the polyline returned by getEditedPoly: -2 (the start value) and -1 both mean the
    ''' external polyline, and 0 or more indexes IntPolUser.
    ''' </summary>
    Dim EditingPoly As Integer = -2
    Dim pointstringX As String = "", pointstringY As String = ""
    Dim alpha As Integer = 1
    Dim SnapPoint As Boolean = True
    Dim enableDGVexternal As Boolean = True
    Dim enableDGVinternal As Boolean = True
    ''' <summary>
    ''' Frames per second for FPStimer; 20 gives a 1000 / 20 = 50 ms interval.
    ''' </summary>
    Dim FPS As Double = 20
    Dim GraphicsOn As Boolean = False
    Friend WithEvents FPStimer As New Timer
    Dim CADengine As New CADWindowGenericTunnel
    Dim menu As Boolean = True
    Dim addsegment As Integer = 1
    ''' <summary>
    ''' Passed as the last argument to every arc segment built from a grid row.
    ''' </summary>
    Dim Arcsetter As String = "3points"
    Dim DrawingTool As String = "Line"
    ''' <summary>
    ''' False only while TunnelSectionToFormInt rebuilds DGV_internalR; code reading it during that
    ''' rebuild sees False.
    ''' </summary>
    Dim fire_internalR As Boolean = True
    Dim TempPolyline As New userSegment(0, 0)
    Dim arc1counter As Integer = 1
    Dim TempPolyline2 As New userSegment(0, 0)
    Dim Cadpointstring As String = ""
    Dim cadpointcoordinates As String = ""
    Dim minusx As String = ""
    Dim minusy As String = ""

    ''' <summary>
    ''' Builds the form only to register its controls in xDoc under node; it loads no tunnel section
    ''' and does not start FPStimer.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()

        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByRef genericTun As genericTunnelSection)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        initialize()

        InitFormLocale(Me)

        ' The caller's section is kept only so OK can copy results back; all editing goes to the
        ' clone below.
        GenericTunRef = genericTun
        GenericTunTemp = genericTun.copyme

        TunnelSectionToFormEx()
        TunnelSectionToFormSegs()
        ' The internal grid shows one segment at a time, so after this loop it holds the last
        ' internal polyline.
        For i = 0 To genericTun.IntPolUser.Count - 1
            TunnelSectionToFormInt(i)
        Next
        FPStimer.Interval = 1000 / FPS
        FPStimer.Start()
        ' Fits ten drawing units across the DrawWindow width, e.g. a 500-pixel window gives a
        ' scale of 50.
        CADengine.scale = DrawWindow.Width / 10
        updateCadWindow()
    End Sub
    Public Sub initialize()


        'disable automatic sorting . Skip for Tunnel shape editing due to lack of units renaming and data loss
        For Each column As DataGridViewColumn In DGV_externalR.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        For Each column As DataGridViewColumn In DGV_internalR.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        DataGridViewTextBoxColumn3.HeaderText = "xint(ft)" : DataGridViewTextBoxColumn1.HeaderText = "xint(ft)"
        ' Coordinate headers carry the project's length unit; column 2 is the line/arc type, which
        ' has no unit.
        DGV_externalR.Columns(0).HeaderText = "x (" + Project3D.GeneralInfo.UnitL + ")"
        DGV_externalR.Columns(1).HeaderText = "y (" + Project3D.GeneralInfo.UnitL + ")"
        DGV_externalR.Columns(3).HeaderText = "xint (" + Project3D.GeneralInfo.UnitL + ")"
        DGV_externalR.Columns(4).HeaderText = "yint (" + Project3D.GeneralInfo.UnitL + ")"

        DGV_internalR.Columns(0).HeaderText = "x (" + Project3D.GeneralInfo.UnitL + ")"
        DGV_internalR.Columns(1).HeaderText = "y (" + Project3D.GeneralInfo.UnitL + ")"
        DGV_internalR.Columns(3).HeaderText = "xint (" + Project3D.GeneralInfo.UnitL + ")"
        DGV_internalR.Columns(4).HeaderText = "yint (" + Project3D.GeneralInfo.UnitL + ")"


    End Sub


    ''' <summary>
    ''' With skiplastpoint, the last point gets no row, e.g. 5 points fill rows for indexes 0 to 3.
    ''' Line points get "N/A" in the third-point columns, and those cells are disabled.
    ''' </summary>
    Public Sub TunnelSectionToFormEx(Optional ByVal skiplastpoint As Boolean = False)
        Dim remove As Integer = 0
        If skiplastpoint Then remove = 1
        DGV_externalR.Rows.Clear()
        For i = 0 To GenericTunTemp.ExPolUser.pointlist.Count - 1 - remove
            If GenericTunTemp.ExPolUser.pointlist(i).type = userSegment.type_line Then
                DGV_externalR.Rows.Add({GenericTunTemp.ExPolUser.pointlist(i).x, GenericTunTemp.ExPolUser.pointlist(i).y, "line", "N/A", "N/A"})
                disable3rdPointCells(DGV_externalR, DGV_externalR.Rows.Count - 1)
            Else
                DGV_externalR.Rows.Add({GenericTunTemp.ExPolUser.pointlist(i).x, GenericTunTemp.ExPolUser.pointlist(i).y, "arc", GenericTunTemp.ExPolUser.pointlist(i).xint, GenericTunTemp.ExPolUser.pointlist(i).yint})
            End If
        Next


    End Sub

    Public Sub TunnelSectionToFormSegs()
        DGV_segments.Rows.Clear()
        For i = 0 To GenericTunTemp.IntPolUser.Count - 1
            ' Rows.Count is read before Add, so numbering starts at 1.
            DGV_segments.Rows.Add({DGV_segments.Rows.Count + 1, GenericTunTemp.IntPolUser(i).Name})
        Next


    End Sub


    ''' <summary>
    ''' Same row layout as TunnelSectionToFormEx, for the internal polyline at index id.
    ''' </summary>
    Public Sub TunnelSectionToFormInt(ByRef id As Integer, Optional ByRef skiplastpoint As Boolean = False)
        Dim remove As Integer = 0
        If skiplastpoint Then remove = 1

        fire_internalR = False
        DGV_internalR.Rows.Clear()
        For i = 0 To GenericTunTemp.IntPolUser(id).pointlist.Count - 1 - remove
            If GenericTunTemp.IntPolUser(id).pointlist(i).type = userSegment.type_line Then
                DGV_internalR.Rows.Add({GenericTunTemp.IntPolUser(id).pointlist(i).x, GenericTunTemp.IntPolUser(id).pointlist(i).y, "line", "N/A", "N/A"})
                disable3rdPointCells(DGV_internalR, DGV_internalR.Rows.Count - 1)
            Else
                DGV_internalR.Rows.Add({GenericTunTemp.IntPolUser(id).pointlist(i).x, GenericTunTemp.IntPolUser(id).pointlist(i).y, "arc", GenericTunTemp.IntPolUser(id).pointlist(i).xint, GenericTunTemp.IntPolUser(id).pointlist(i).yint})
            End If
        Next


        fire_internalR = True
    End Sub


    ''' <summary>
    ''' Clears and rebuilds the external point list from the grid, so row order becomes point order.
    ''' A row whose type cell is neither "line" nor "arc" adds no point.
    ''' </summary>
    Public Sub FormToTunnelSectionEx()
        GenericTunTemp.ExPolUser.pointlist.Clear()

        For i = 0 To DGV_externalR.Rows.Count - 1
            If DGV_externalR.Rows(i).Cells(2).Value = "line" Then
                GenericTunTemp.ExPolUser.pointlist.Add(New userSegment(DGV_externalR.Rows(i).Cells(0).Value, DGV_externalR.Rows(i).Cells(1).Value))
            ElseIf DGV_externalR.Rows(i).Cells(2).Value = "arc" Then
                ' Cell values are passed as Object and converted by the userSegment constructor
                ' call; the arc's third point comes from columns 3 and 4.
                GenericTunTemp.ExPolUser.pointlist.Add(New userSegment(DGV_externalR.Rows(i).Cells(0).Value, DGV_externalR.Rows(i).Cells(1).Value, DGV_externalR.Rows(i).Cells(3).Value, DGV_externalR.Rows(i).Cells(4).Value, Arcsetter))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Internal counterpart of FormToTunnelSectionEx; id must be a valid IntPolUser index.
    ''' </summary>
    Public Sub FormToTunnelSectionInt(ByRef id As Integer)
        GenericTunTemp.IntPolUser(id).pointlist.Clear()

        For i = 0 To DGV_internalR.Rows.Count - 1
            If DGV_internalR.Rows(i).Cells(2).Value = "line" Then
                GenericTunTemp.IntPolUser(id).pointlist.Add(New userSegment(DGV_internalR.Rows(i).Cells(0).Value, DGV_internalR.Rows(i).Cells(1).Value))
            ElseIf DGV_internalR.Rows(i).Cells(2).Value = "arc" Then
                GenericTunTemp.IntPolUser(id).pointlist.Add(New userSegment(DGV_internalR.Rows(i).Cells(0).Value, DGV_internalR.Rows(i).Cells(1).Value, DGV_internalR.Rows(i).Cells(3).Value, DGV_internalR.Rows(i).Cells(4).Value, Arcsetter))
            End If
        Next

    End Sub

    Public Sub FindExclusion()
        ' Sets exclusion to 10 divided by the scale, e.g. a scale of 50 gives 0.2.
        exclusion = 10 / CADengine.scale
    End Sub
    Function getEditedPoly() As UserPolyline
        If EditingPoly = -2 Then
            Return GenericTunTemp.ExPolUser
        ElseIf EditingPoly = -1 Then
            Return GenericTunTemp.ExPolUser
        Else
            Return GenericTunTemp.IntPolUser(EditingPoly)
        End If
    End Function


    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click

        ' Copies the clone onto the caller's section and then subdivides that section's areas;
        ' Cancel skips both.
        GenericTunRef.copyfrom(GenericTunTemp)
        GenericTunRef.SubdivideAreas()

        ' The redraw timer is stopped before closing on both OK and Cancel.
        FPStimer.Stop()
        Me.Close()

    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        FPStimer.Stop()
        Me.Close()
    End Sub


    Private Sub BTN_EX_deletep_Click(sender As Object, e As EventArgs) Handles BTN_EX_deletep.Click
        For Each cell In DGV_externalR.SelectedCells
            If cell.Selected Then DGV_externalR.Rows.RemoveAt(cell.RowIndex)
        Next
        ' The grid is the source of truth: after rows are removed, the whole external list is
        ' rebuilt from it.
        FormToTunnelSectionEx()

    End Sub

    Private Sub BTN_EX_addpoint_Click(sender As Object, e As EventArgs) Handles BTN_EX_addpoint.Click

        ' New points start at (0, 0) as lines, with the arc-only cells disabled until the type
        ' changes.
        DGV_externalR.Rows.Add({0, 0, "line", "", ""})
        disable3rdPointCells(DGV_externalR, DGV_externalR.Rows.Count - 1)
        FormToTunnelSectionEx()

    End Sub

    Private Sub BTN_IN_addpoint_Click(sender As Object, e As EventArgs) Handles BTN_IN_addpoint.Click
        DGV_internalR.Rows.Add({0, 0, "line", "", ""})
        disable3rdPointCells(DGV_internalR, DGV_internalR.Rows.Count - 1)
        ' The target segment is the first selected row of DGV_segments. Such a row exists while
        ' GRPB_segmentId is enabled, since the selection handler disables the group when none is
        ' selected.
        FormToTunnelSectionInt(DGV_segments.SelectedRows(0).Index)
    End Sub

    Private Sub BTN_IN_deletep_Click(sender As Object, e As EventArgs) Handles BTN_IN_deletep.Click
        For Each cell In DGV_internalR.SelectedCells
            If cell.Selected Then DGV_internalR.Rows.RemoveAt(cell.RowIndex)
        Next
        FormToTunnelSectionInt(DGV_segments.SelectedRows(0).Index)
    End Sub
    Private Sub BTN_SEG_add_Click(sender As Object, e As EventArgs) Handles BTN_SEG_add.Click
        ' Rows.Count is read before Add in each expression, so with 2 rows the name is "segment3"
        ' and the new row is numbered 3.
        Dim segmentName As String = "segment" + (DGV_segments.Rows.Count + 1).ToString
        GenericTunTemp.IntPolUser.Add(New UserPolyline("segment" + (DGV_segments.Rows.Count + 1).ToString))
        DGV_segments.Rows.Add({DGV_segments.Rows.Count + 1, "segment" + (DGV_segments.Rows.Count + 1).ToString})

    End Sub

    Private Sub BTN_SEG_delete_Click(sender As Object, e As EventArgs) Handles BTN_SEG_delete.Click
        For Each cell In DGV_segments.SelectedCells
            If cell.Selected Then
                ' The polyline and its grid row are removed at the same index so that row i keeps
                ' matching IntPolUser(i).
                GenericTunTemp.IntPolUser.RemoveAt(cell.RowIndex)
                DGV_segments.Rows.RemoveAt(cell.RowIndex)
            End If
        Next
    End Sub

    Private Sub DGV_Segments_CellContentClick(sender As Object, e As EventArgs) Handles DGV_segments.SelectionChanged
        ' With no segment selected, the internal-point editing group is disabled, so the internal
        ' point buttons cannot run without a selection.
        If DGV_segments.SelectedRows.Count < 1 Then
            GRPB_segmentId.Enabled = False
            Exit Sub
        End If
        ' Loads the selected segment's points into DGV_internalR, replacing whatever segment was
        ' shown before.
        TunnelSectionToFormInt(DGV_segments.SelectedRows(0).Index)
        GRPB_segmentId.Enabled = True
    End Sub


End Class
End Namespace
