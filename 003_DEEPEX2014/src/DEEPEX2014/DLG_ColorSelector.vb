' Paints the 255 AutoCAD index colours as a grid of 24 columns of 15-pixel cells and maps mouse
' clicks back to an index through the same cell layout. The shared AciToColor turns an index into
' a screen colour, and sg_helper also uses it. The state is two integers: the colour handed in and
' the current pick. Setting initialColor also moves the pick when the value is in range, so set it
' before reading selectedColor. A double click picks a colour and sets the hosting form's result
' to OK.
Namespace DEEPEX2014
''' <summary>
''' Picks an AutoCAD colour index (1 to 255) for a DXF layer: SColorSelector.initialColor is the
''' colour handed in, SColorSelector.selectedColor the one picked (read after OK).
''' </summary>
Partial Public Class DLG_ColorSelector
    Public Sub New()
        InitializeComponent()
    End Sub
End Class

''' <summary>A grid of the 255 AutoCAD index colours; a click selects one, a double click also confirms.</summary>
Public Class ACIColorSelector
    Inherits System.Windows.Forms.UserControl

    Private Const NCOL As Integer = 24
    Private Const CELL As Integer = 15
    ''' <summary>
    ''' Both start at 7, which AciToColor paints white, until a caller sets them.
    ''' </summary>
    Private _selected As Integer = 7
    Private _initial As Integer = 7
    Private LBL As New Label

    Public Sub New()
        Me.DoubleBuffered = True
        LBL.Dock = DockStyle.Bottom
        LBL.Height = 20
        Me.Controls.Add(LBL)
        ShowSelection()
    End Sub

    Public Property initialColor As Integer
        Get
            Return _initial
        End Get
        Set(value As Integer)
            _initial = value
            ' Out-of-range values such as 0 or 256 are still stored and shown in the label as
            ' "was", but they leave the pick unchanged.
            If value >= 1 AndAlso value <= 255 Then _selected = value
            ShowSelection()
        End Set
    End Property

    Public Property selectedColor As Integer
        Get
            Return _selected
        End Get
        Set(value As Integer)
            If value >= 1 AndAlso value <= 255 Then _selected = value
            ShowSelection()
        End Set
    End Property

    ''' <summary>
    ''' Cells are laid out row by row from index 1. For example, aci 30 gives i 29, which is column
    ''' 5 and row 1, so its cell is a 13-pixel square at (77, 17). The 2-pixel gap leaves room for
    ''' the selection outline.
    ''' </summary>
    Private Function CellRect(ByVal aci As Integer) As Rectangle
        Dim i As Integer = aci - 1
        Return New Rectangle((i Mod NCOL) * CELL + 2, (i \ NCOL) * CELL + 2, CELL - 2, CELL - 2)
    End Function

    Private Sub ShowSelection()
        LBL.Text = "Colour " & _selected & "   (was " & _initial & ")"
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' The 255 cells fill 10 full rows and 15 cells of an 11th.
        For aci As Integer = 1 To 255
            Dim r As Rectangle = CellRect(aci)
            Using b As New SolidBrush(AciToColor(aci))
                e.Graphics.FillRectangle(b, r)
            End Using
            If aci = _selected Then
                ' Rectangle is a structure, so r2 is a copy. Inflating it draws the outline in the
                ' gap around the cell without changing r.
                Dim r2 As Rectangle = r
                r2.Inflate(1, 1)
                e.Graphics.DrawRectangle(Pens.Black, r2)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The usual screen colour of an AutoCAD index: 1 to 9 fixed colours, 10 to 249 hue steps of
    ''' 15 degrees with five brightness levels each in full and half saturation, 250 to 255 greys.
    ''' </summary>
    Public Shared Function AciToColor(ByVal aci As Integer) As Color
        Select Case aci
            Case 1 : Return Color.FromArgb(255, 0, 0)
            Case 2 : Return Color.FromArgb(255, 255, 0)
            Case 3 : Return Color.FromArgb(0, 255, 0)
            Case 4 : Return Color.FromArgb(0, 255, 255)
            Case 5 : Return Color.FromArgb(0, 0, 255)
            Case 6 : Return Color.FromArgb(255, 0, 255)
            Case 7 : Return Color.FromArgb(255, 255, 255)
            Case 8 : Return Color.FromArgb(128, 128, 128)
            Case 9 : Return Color.FromArgb(192, 192, 192)
            Case 250 To 255
                Dim g() As Integer = {51, 80, 105, 130, 190, 255}
                Return Color.FromArgb(g(aci - 250), g(aci - 250), g(aci - 250))
            Case 10 To 249
                ' For aci 20, the hue is 15 and k is 0, so val and sat are both 1. That gives c =
                ' 1, x = 0.25 and m = 0, which yields (255, 64, 0).
                Dim hue As Double = ((aci - 10) \ 10) * 15.0
                Dim k As Integer = (aci - 10) Mod 10
                Dim v() As Double = {1.0, 0.8, 0.6, 0.5, 0.3}
                Dim val As Double = v(k \ 2)
                Dim sat As Double = If(k Mod 2 = 0, 1.0, 0.5)
                Dim c As Double = val * sat
                Dim x As Double = c * (1 - Math.Abs((hue / 60.0) Mod 2 - 1))
                Dim m As Double = val - c
                Dim r, gg, b As Double
                ' The hue runs from 0 to 345, so the sector is 0 to 5. Case Else covers hues 300
                ' to 345.
                Select Case CInt(Math.Floor(hue / 60.0))
                    Case 0 : r = c : gg = x : b = 0
                    Case 1 : r = x : gg = c : b = 0
                    Case 2 : r = 0 : gg = c : b = x
                    Case 3 : r = 0 : gg = x : b = c
                    Case 4 : r = x : gg = 0 : b = c
                    Case Else : r = c : gg = 0 : b = x
                End Select
                Return Color.FromArgb(CInt((r + m) * 255), CInt((gg + m) * 255), CInt((b + m) * 255))
        End Select
        ' Indices outside 1 to 255 fall through to black.
        Return Color.Black
    End Function

    ''' <summary>
    ''' Gaps between cells and the empty area after the last cell return -1, which is why callers
    ''' test aci &gt; 0.
    ''' </summary>
    Private Function HitTest(ByVal p As Point) As Integer
        For aci As Integer = 1 To 255
            If CellRect(aci).Contains(p) Then Return aci
        Next
        Return -1
    End Function

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        Dim aci As Integer = HitTest(e.Location)
        If aci > 0 Then selectedColor = aci
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        Dim aci As Integer = HitTest(e.Location)
        ' If no form hosts the control, a double click does nothing here.
        If aci > 0 AndAlso Me.FindForm IsNot Nothing Then
            selectedColor = aci
            Me.FindForm.DialogResult = DialogResult.OK
        End If
    End Sub
End Class
End Namespace
