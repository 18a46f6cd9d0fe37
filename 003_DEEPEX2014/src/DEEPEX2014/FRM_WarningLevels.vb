' Lets the user edit a list of warning levels in a grid, where each level has a displacement
' threshold, a per-day threshold, a description and a colour. Each constructor builds and
' localizes the form. The data-editing constructors then fill the grid, show the form modally and,
' only after a validated OK, copy the rows back into the caller's data through ByRef parameters.
' OK and Cancel both just hide the form, which ends ShowDialog inside the constructor.
Option Explicit On
Imports System.Xml
Imports Microsoft.VisualBasic.Interaction
Imports System.Windows.Forms.Cursors
Namespace DEEPEX2014
Public Class FRM_WarningLevels
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Only a validated OK sets this. The constructors read it after ShowDialog returns, so Cancel
    ''' leaves the caller's data untouched.
    ''' </summary>
    Public getVals As Boolean

    ''' <summary>
    ''' Used for multi-language export: it registers the form's controls under node in xDoc, without
    ''' loading data or showing the form.
    ''' </summary>
    Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Localization
        InitFormLocale()

        ' multi-language support
        AddControlFormToXml(Me, xDoc, node)
        ' end of multi-lang support 
    End Sub

    Private Sub InitFormLocale()
        ' localization init
        MOD_Localization.InitFormLocale(Me)
        ' end of localisation
    End Sub

    ''' <summary>
    ''' S is late-bound and must expose WarningLevels and ShowWarningLevels; both are updated before
    ''' New returns.
    ''' </summary>
    Sub New(ByRef S)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Localization
        InitFormLocale()
        UpdateUnits()
        If S.WarningLevels Is Nothing Then
        Else : UpdateMyForm(S.WarningLevels, DGV)
        End If

        CHK_ShowWarnings.Checked = S.ShowWarningLevels

        ' Blocks until BTN_Ok or BTN_Cancel hides the form.
        ShowDialog()
        If getVals Then ' need to update
            GetMyForm(S.WarningLevels, DGV)
            S.ShowWarningLevels = CHK_ShowWarnings.Checked
        End If

    End Sub

    ' this one is a direct link to my site warning levels AND the checkBox
    Sub New(ByRef S() As Object, ByRef UseCustomWarnings As Object)
        ' Same flow as the late-bound constructor, but the array and flag are passed directly and
        ' written back through ByRef on OK.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Localization
        InitFormLocale()
        UpdateUnits()
        If S Is Nothing Then
        Else : UpdateMyForm(S, DGV)
        End If

        CHK_ShowWarnings.Checked = UseCustomWarnings

        ShowDialog()
        If getVals Then ' need to update
            GetMyForm(S, DGV)
            UseCustomWarnings = CHK_ShowWarnings.Checked
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch with one row per level; column 3 shows "Edit" and stores the
    ''' colour as its back colour. If a step fails, On Error Resume Next skips it and continues.
    ''' </summary>
    Private Sub UpdateMyForm(ByRef W() As WarningLevel, ByRef D As DataGridView)
        On Error Resume Next
        D.Rows.Clear()
        If W Is Nothing Then Exit Sub
        Dim I As Integer
        For I = 0 To W.GetUpperBound(0)
            D.Rows.Add()
            D(0, I).Value = W(I).MaxDX
            D(1, I).Value = W(I).MaxDXperday
            D(2, I).Value = W(I).Describe
            D.Rows(I).Cells(3).Style.BackColor = W(I).MyColor
            D(3, I).Value = "Edit"
        Next I
    End Sub

    ''' <summary>
    ''' The caller's array is resized to the row count, and every element is replaced by a new
    ''' WarningLevel. An empty grid yields Nothing.
    ''' </summary>
    Private Sub GetMyForm(ByRef W() As WarningLevel, ByRef D As DataGridView)
        On Error Resume Next
        Dim I As Integer
        Dim J As Integer = D.Rows.Count - 1
        If J < 0 Then
            W = Nothing
            Exit Sub
        End If
        ReDim Preserve W(J)
        For I = 0 To J
            W(I) = New WarningLevel
            W(I).MaxDX = D(0, I).Value
            W(I).MaxDXperday = D(1, I).Value
            W(I).Describe = D(2, I).Value
            W(I).MyColor = D.Rows(I).Cells(3).Style.BackColor
        Next I
    End Sub

    ''' <summary>
    ''' Appends the unit to the header text, so it must run once per form instance or the suffix
    ''' repeats.
    ''' </summary>
    Private Sub UpdateUnits()
        On Error Resume Next

        COL_MaxDX.HeaderText = COL_MaxDX.HeaderText & " (" & UnitDescribeString(MySite.UnitsDx) & ")"
        COL_MaxDxDay.HeaderText = COL_MaxDxDay.HeaderText & " (" & UnitDescribeString(MySite.UnitsDx) & "/day)"
    End Sub

    Private Sub BTN_Ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Ok.Click
        For Each R As DataGridViewRow In DGV.Rows
            ' The new-row placeholder is skipped. Any non-numeric threshold keeps the dialog open.
            If Not R.IsNewRow AndAlso (Not IsNumeric(R.Cells(0).Value) OrElse Not IsNumeric(R.Cells(1).Value)) Then
                MsgBox("Each threshold must be a number.")
                Exit Sub
            End If
        Next
        getVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub


    ''' <summary>
    ''' The first row gets 10, 2 and red. Each later row's threshold is the previous one plus 10;
    ''' for example, after 20 the third row (I=2) gets 30 and "Warning level 3".
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        Dim I As Integer = 0
        If DGV.Rows.Count = 0 Then
            DGV.Rows.Add()
            DGV(0, I).Value = 10
            DGV(1, I).Value = 2
            DGV(2, I).Value = "Warning level 1"
            DGV.Rows(I).Cells(3).Style.BackColor = Color.Red
        Else
            DGV.Rows.Add()
            I = DGV.Rows.Count - 1
            DGV(0, I).Value = 10 + DGV(0, I - 1).Value
            DGV(1, I).Value = 2
            DGV(2, I).Value = "Warning level " & I + 1
            DGV.Rows(I).Cells(3).Style.BackColor = generateCurveColor()
        End If
    End Sub

    Private Sub DGV_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentClick
        Select Case e.ColumnIndex
            Case 3 ' get color
                ' The dialog is seeded with the current colour and its result is ignored.
                ' Cancelling returns the seeded colour, so the cell stays unchanged.
                ColorDialog1.Color = DGV.Rows(e.RowIndex).Cells(3).Style.BackColor
                ColorDialog1.ShowDialog()
                DGV.Rows(e.RowIndex).Cells(3).Style.BackColor = ColorDialog1.Color


        End Select
    End Sub
End Class
End Namespace
