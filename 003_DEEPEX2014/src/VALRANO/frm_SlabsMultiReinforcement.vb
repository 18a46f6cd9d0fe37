' Lets the user edit the top and bottom reinforcement layers of a concrete section in two grids,
' with a drawing of the section that updates while editing. The second constructor copies the
' caller's section into the private working section SL, fills both grids from it, and blocks in
' ShowDialog. OK sets GetVals and hides the form, which ends the dialog; only then are the layer
' counts and multiple-layer flag set and SL copied back to the caller. Cell edits write straight
' into SL's layer arrays, where grid row index equals array index, and each edit calls Invalidate,
' which redraws the drawing from SL.
Imports MathNet.Numerics

Namespace DEEPEX2014
Public Class FRM_SlabsMultiReinforcement
    ''' <summary>
    ''' Working copy that the grids and the drawing both read and write; the caller's object gets
    ''' these values only after OK.
    ''' </summary>
    Private SL As New ConcreteSection(Nothing)
    ''' <summary>
    ''' Set only by the OK button; the constructor checks it after ShowDialog returns to decide
    ''' whether to copy anything back.
    ''' </summary>
    Dim GetVals As Boolean = False
    ''' <summary>
    ''' Chooses the drawing routine: True draws with Draw_CIRCOLreinf, False with Draw_SlabSection.
    ''' </summary>
    Dim OptionIsCircularB As Boolean = False
    'CONSTRUCTORS
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        Dim This = CType(Me, Windows.Forms.Form)
        ' This constructor loads no section and does not show the form; it localizes the controls
        ' and passes the form, document and node to AddControlFormToXml.
        AddControlFormToXml(This, xDoc, node)
    End Sub

    Dim P3 As Project3D_Deep
    Public Sub New(ByRef MySLB As Object, ByRef OptionIncludeBottomB As Boolean)

        Dim nSECT As Integer
        nSECT = nDesignSection
        P3 = Project3D
        ' nSECT starts as the current design section and is replaced by the result of
        ' GetMyDSparent; that index selects the size standard and is later passed to
        ' ExamineAllLinks.
        nSECT = GetMyDSparent(P3.DesignSections, nSECT)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        ' SL is filled here, before the grids are built from it, so the grids show the caller's
        ' current layers.
        MySLB.copy(SL)

        ' If filling the rebar lists fails, the error is ignored and the form still opens, with
        ' the bar-size dropdowns possibly empty.
        Try
            UploadARebarCBX(Me.COL_RTOP, Rebars, P3.DesignSections(nSECT).SizeStandard)
            UploadARebarCBX(Me.COL_RBOT, Rebars, P3.DesignSections(nSECT).SizeStandard)
        Catch EX As Exception
            'Just to allow the form edit without choosing the details Jan 2021
        End Try

        ' Without a bottom layer the bottom group is hidden and the drawing switches to the
        ' circular routine.
        If Not OptionIncludeBottomB Then
            GroupBox3.Visible = False
            OptionIsCircularB = True
        End If

        'fill grid with SL details
        UpdateDGV(SL)
        Me.Invalidate()
        ' Modal: the constructor waits here until OK or Cancel hides the form.
        Me.ShowDialog()

        'get vals
        If GetVals Then
            Dim nLt, nLb As Integer
            ' Layer counts are stored as upper bounds, so one layer gives 0 and three layers give
            ' 2.
            nLt = SL.RStop.GetUpperBound(0)
            nLb = SL.RSbot.GetUpperBound(0)

            SL.nLtop = nLt
            SL.nLbot = nLb

            ' Multiple layers means more than one layer on either face; for example two top layers
            ' give an upper bound of 1, so the flag is True even with a single bottom layer.
            If (nLb > 0) Or (nLt > 0) Then
                SL.UseMultipleLayers = True
            Else
                'If multiple rebars are e.g. 1, then there no multiple layers...
                SL.UseMultipleLayers = False
            End If

            'Get design vals to the object
            SL.Copy(MySLB)

            ExamineAllLinks(nSECT, P3.DesignSections)
        End If

        ' The form is disposed in its own constructor after the dialog closes, so the caller keeps
        ' no usable form.
        Me.Dispose()
    End Sub


    ''' <summary>
    ''' Adds one row per layer, so row n shows layer n: column 0 is C, 1 the rebar name, 2 the count
    ''' N, 3 the area Ast. The edit handlers and ShowLayerCell use the same column order and rely on
    ''' this row-to-index match, so rows must be added to an empty grid.
    ''' </summary>
    Private Sub UpdateDGV(ByRef S As ConcreteSection)
        Dim n As Integer

        'TOP
        For n = 0 To S.RStop.GetUpperBound(0)
            DGV_TOP.Rows.Add()
            DGV_TOP.Item(0, n).Value() = SL.RStop(n).C.ToString
            DGV_TOP.Item(1, n).Value() = SL.RStop(n).R.Name
            DGV_TOP.Item(2, n).Value() = SL.RStop(n).N.ToString
            DGV_TOP.Item(3, n).Value() = SL.RStop(n).Ast.ToString
        Next

        'BOTTOM
        For n = 0 To S.RSbot.GetUpperBound(0)
            DGV_BOT.Rows.Add()
            DGV_BOT.Item(0, n).Value() = SL.RSbot(n).C.ToString
            DGV_BOT.Item(1, n).Value() = SL.RSbot(n).R.Name
            DGV_BOT.Item(2, n).Value() = SL.RSbot(n).N.ToString
            DGV_BOT.Item(3, n).Value() = SL.RSbot(n).Ast.ToString
        Next

    End Sub

    'BUTTON HANDLE
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' OK keeps GetVals True and only hides the form; hiding ends ShowDialog so the constructor
        ' carries on.
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    'TOP REINF
    Private Sub DGV_MultiR_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV_TOP.CellValidating, DGV_BOT.CellValidating
    End Sub

    ''' <summary>
    ''' Runs after a top-grid cell loses focus and writes the cell value into the top layer with the
    ''' same row index. A rebar or count change recomputes Ast as rebar area times count, rounded to
    ''' 3 places: a bar area of 1.131 with N = 5 gives 5.655, which is also written into column 3.
    ''' An Ast typed directly overrides this until the rebar or count changes again.
    ''' </summary>
    Private Sub DGV_MultiR_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_TOP.CellValidated
        Dim val As String = ""
        Dim iR As Integer = e.RowIndex
        Dim iC As Integer = e.ColumnIndex

        ' Header cells report index -1; they hold no layer.
        If iC < 0 Or iR < 0 Then
            Return
        End If

        Try
            val = CStr(DGV_TOP.Item(iC, iR).Value)
        Catch ex As Exception

        End Try

        Dim dv As Double
        Try
            ' Any throw in these steps, such as a failed CDbl or a rejected value, goes to the
            ' Catch below, which shows the value SL still holds.
            Select Case iC
                Case 0
                    'Check positive number
                    ValidatePositiveNumber(val)
                    SL.RStop(iR).C = val
                Case 1
                    SL.RStop(iR).R = RebarFrom(Rebars, val)
                    SL.RStop(iR).Ast = Math.Round(SL.RStop(iR).R.Ast * SL.RStop(iR).N, 3)
                    DGV_TOP.Item(3, iR).Value = SL.RStop(iR).Ast
                Case 2
                    dv = CDbl(val)
                    ' A negative count is set to 0 in both the grid and the layer, so Ast then
                    ' becomes 0.
                    If dv < 0 Then
                        dv = 0
                        DGV_TOP.Item(2, iR).Value = 0
                    End If
                    SL.RStop(iR).N = dv
                    SL.RStop(iR).Ast = Math.Round(SL.RStop(iR).R.Ast * SL.RStop(iR).N, 3)
                    DGV_TOP.Item(3, iR).Value = SL.RStop(iR).Ast

                Case 3
                    ValidateNumberTextInput(val)
                    dv = CDbl(val)
                    If dv < 0 Then
                        dv = 0
                        SL.RStop(iR).Ast = dv
                        DGV_TOP.Item(3, iR).Value = 0
                    End If
                    SL.RStop(iR).Ast = dv
            End Select

            ' Triggers the Invalidated handlers, which redraw the section from the updated SL.
            Me.Invalidate()

        Catch ex As Exception
            ' The cell is set back to the value the section still holds.
            Try
                ShowLayerCell(DGV_TOP, SL.RStop(iR), iC, iR)
            Catch ex2 As Exception
            End Try
        End Try

    End Sub


    ''' <summary>Shows in cell (iC, iR) of G the value layer L holds.</summary>
    Private Shared Sub ShowLayerCell(G As DataGridView, L As ReinforcementSet, iC As Integer, iR As Integer)
        ' Uses the same column layout as UpdateDGV; any other column index leaves the cell
        ' unchanged.
        Select Case iC
            Case 0
                G.Item(iC, iR).Value = L.C.ToString
            Case 1
                G.Item(iC, iR).Value = L.R.Name
            Case 2
                G.Item(iC, iR).Value = L.N.ToString
            Case 3
                G.Item(iC, iR).Value = L.Ast.ToString
        End Select
    End Sub

    ''' <summary>
    ''' Handling DataError, even with an empty body, stops the DataGridView from showing its default
    ''' error dialog for bad cell values.
    ''' </summary>
    Private Sub DGR_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DGV_TOP.DataError, DGV_BOT.DataError
    End Sub

    Private Sub DGR_MultiR_Validated(sender As Object, e As EventArgs) Handles DGV_TOP.Validated, DGV_BOT.Validated
    End Sub


    'BOT REINF
    Private Sub DGV_MultiR_BOT(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_BOT.CellValidated
        Dim val As String = ""
        Dim iR As Integer = e.RowIndex
        Dim iC As Integer = e.ColumnIndex

        If iC < 0 Or iR < 0 Then
            Return
        End If

        Try
            val = CStr(DGV_BOT.Item(iC, iR).Value)
        Catch ex As Exception
        End Try

        Dim dv As Double
        Try
            Select Case iC
                Case 0
                    'Check positive number
                    ValidatePositiveNumber(val)
                    SL.RSbot(iR).C = val
                Case 1
                    SL.RSbot(iR).R = RebarFrom(Rebars, val)
                    SL.RSbot(iR).Ast = Math.Round(SL.RSbot(iR).R.Ast * SL.RSbot(iR).N, 3)
                    DGV_BOT.Item(3, iR).Value = SL.RSbot(iR).Ast
                Case 2
                    dv = CDbl(val)
                    If dv < 0 Then
                        dv = 0
                        DGV_BOT.Item(2, iR).Value = 0
                    End If
                    SL.RSbot(iR).N = dv
                    SL.RSbot(iR).Ast = Math.Round(SL.RSbot(iR).R.Ast * SL.RSbot(iR).N, 3)
                    DGV_BOT.Item(3, iR).Value = SL.RSbot(iR).Ast
                Case 3
                    ValidateNumberTextInput(val)
                    dv = CDbl(val)
                    If dv < 0 Then
                        dv = 0
                        SL.RSbot(iR).Ast = dv
                        DGV_BOT.Item(3, iR).Value = 0
                    End If
                    SL.RSbot(iR).Ast = dv
            End Select

            Me.Invalidate()

        Catch ex As Exception
            ' The cell is set back to the value the section still holds.
            Try
                ShowLayerCell(DGV_BOT, SL.RSbot(iR), iC, iR)
            Catch ex2 As Exception
            End Try
        End Try

    End Sub


    'BTNADD TOP
    Private Sub BTN_AddTop_Click(sender As Object, e As EventArgs) Handles BTN_AddTop.Click
        ' Adds a layer by copying the last one and moving it two bar diameters further: last C = 5
        ' with D = 1.6 gives C = 8.2. With no rows, reading index -1 throws and the Catch skips
        ' the rest, so no row is added.
        Dim IRTop As Integer

        Try
            IRTop = DGV_TOP.Rows.Count
            ' ReDim Preserve with the old row count as the new upper bound adds exactly one
            ' element and keeps the existing layers.
            ReDim Preserve SL.RStop(IRTop)
            SL.RStop(IRTop) = SL.RStop(IRTop - 1)
            SL.RStop(IRTop).C = SL.RStop(IRTop - 1).C + SL.RStop(IRTop - 1).R.D * 2
            ' nLtop set here is overwritten from the array's upper bound when OK is pressed.
            SL.nLtop = IRTop - 1
            DGV_TOP.Rows.Add()
            Dim n As Integer = IRTop

            DGV_TOP.Item(0, n).Value() = SL.RStop(n).C.ToString
            DGV_TOP.Item(1, n).Value() = SL.RStop(n).R.Name
            DGV_TOP.Item(2, n).Value() = SL.RStop(n).N.ToString
            DGV_TOP.Item(3, n).Value() = SL.RStop(n).Ast.ToString
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Deletes the selected layer by moving each later layer down one index and shrinking the array
    ''' by one, then removing the matching row. With three rows, deleting row 0 moves layers 1 and 2
    ''' to 0 and 1 and leaves an upper bound of 1.
    ''' </summary>
    Private Sub BTN_DEL_TOP_Click(sender As Object, e As EventArgs) Handles BTN_DEL_TOP.Click
        Dim LastRow, n, IRTop As Integer
        IRTop = DGV_TOP.CurrentRow.Index

        Try
            LastRow = DGV_TOP.Rows.Count - 1
            ' LastRow > 0 means at least two rows exist, so the last remaining layer can never be
            ' deleted.
            If LastRow > 0 And IRTop >= 0 Then
                For n = IRTop To LastRow - 1
                    SL.RStop(n) = SL.RStop(n + 1)
                Next
                SL.nLtop = LastRow - 1
                ReDim Preserve SL.RStop(LastRow - 1)
                DGV_TOP.Rows.RemoveAt(IRTop)
            End If
            Me.Invalidate()
        Catch ex As Exception

        End Try
    End Sub


    'BTNBOTTOM
    Private Sub BTN_AddBot_Click(sender As Object, e As EventArgs) Handles BTN_Add_BOT.Click
        ' Same copy-and-offset rule as the top add: the new bottom layer copies the last one with
        ' C increased by twice its bar diameter.
        Dim IRBot As Integer

        Try
            IRBot = DGV_BOT.Rows.Count
            ReDim Preserve SL.RSbot(IRBot)
            SL.RSbot(IRBot) = SL.RSbot(IRBot - 1)
            SL.RSbot(IRBot).C = SL.RSbot(IRBot - 1).C + SL.RSbot(IRBot - 1).R.D * 2
            SL.nLbot = IRBot - 1
            DGV_BOT.Rows.Add()
            Dim n As Integer = IRBot

            DGV_BOT.Item(0, n).Value = SL.RSbot(n).C.ToString
            DGV_BOT.Item(1, n).Value = SL.RSbot(n).R.Name
            DGV_BOT.Item(2, n).Value = SL.RSbot(n).N.ToString
            DGV_BOT.Item(3, n).Value = SL.RSbot(n).Ast.ToString
            Me.Invalidate()
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Same shift-down and shrink as the top delete; at least one bottom layer is always kept.
    ''' </summary>
    Private Sub BTN_DEL_BOT_Click(sender As Object, e As EventArgs) Handles BTN_Del_BOT.Click
        Dim LastRow, n, IRBot As Integer
        IRBot = DGV_BOT.CurrentRow.Index

        Try
            LastRow = DGV_BOT.Rows.Count - 1
            If LastRow > 0 And IRBot >= 0 Then
                For n = IRBot To LastRow - 1
                    SL.RSbot(n) = SL.RSbot(n + 1)
                Next
                SL.nLbot = LastRow - 1
                ReDim Preserve SL.RSbot(LastRow - 1)
                DGV_BOT.Rows.RemoveAt(IRBot)
            End If
            Me.Invalidate()
        Catch ex As Exception

        End Try
    End Sub

    'Draw
    Private Sub DrawSlabSectionTemp(ByRef S As ConcreteSection, ByVal OptionIsCircular As Boolean)
        ' Scales a square window of ±H (times ConvDX) to the picture box and draws the section
        ' there. Example: H = 0.3 and ConvDX = 100 give a 60-unit window; a 300×200 box gives 5
        ' and 3.33 pixels per unit, the smaller 3.33 is kept, and the origin falls at wx = wy =
        ' 100 pixels.
        Dim DwScaleUp As Double, DwScaleDw As Double, DwScale As Double
        Dim wx As Integer, wy As Integer

        ' CreateGraphics draws straight onto the control and nothing is kept, so the many event
        ' handlers below redraw it whenever the form is painted, invalidated, resized or moved.
        Dim G As Graphics = PIC_Draw.CreateGraphics
        Dim GS As GraphSetting = New GraphSetting
        Dim PenRed As Pen = New Drawing.Pen(Color.Black, 1)
        Dim PI As ProjectInformation = New ProjectInformation

        Dim fT As Font = New Font("Verdana", 7)
        Dim fM As Font = New Font("Verdana", 9)
        Dim fB As Font = New Font("Verdana", 11)

        Dim cM As Double = P3.GeneralInfo.ConvDX

        Try
            PI.UnitSystem = P3.GeneralInfo.UnitSystem
            PI.Left = -S.H * 1 * cM
            PI.Right = S.H * 1 * cM
            PI.Top = S.H * 1 * cM
            PI.Bottom = -S.H * 1 * cM
            G.Clear(PIC_Draw.BackColor)

            'Calculate a the graph elevation (How many CMs does a pixel represents?)
            DwScaleUp = (PIC_Draw.Width) / (PI.Right - PI.Left)
            DwScaleDw = (PIC_Draw.Height) / (PI.Top - PI.Bottom)
            ' Keeping the smaller scale makes the whole window fit in both width and height.
            If DwScaleDw < DwScaleUp Then DwScaleUp = DwScaleDw

            'Fill some scale/position properties according the DrawingArea
            Call Plan_Scales(GS, 0, 0, DwScaleUp, PIC_Draw.Width, PIC_Draw.Height)

            ' Draw_SlabSection and Draw_CIRCOLreinf receive this scale, which includes the unit
            ' factor, along with the plain DwScaleUp.
            DwScale = DwScaleUp * P3.GeneralInfo.ConvDX

            'Calculate X0 and Y0 for the current picturebox
            wx = ((Math.Abs(PI.Left)) * DwScaleUp)
            wy = (PI.Top * DwScaleUp)

            If OptionIsCircular = True Then
                Draw_CIRCOLreinf(G, wx, wy, S, cM, DwScaleUp, DwScale)
            Else
                Draw_SlabSection(G, S, 90, wx, wy, DwScale, Color.LightGray, P3.GeneralInfo)
            End If

        Catch ex As Exception

        Finally
            ' Runs even when drawing throws, so the graphics object, pen and fonts are released on
            ' every call.
            G.Dispose()
            PenRed.Dispose()
            fT.Dispose()
            fM.Dispose()
            fB.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Redraws each time the form or the picture box is invalidated; every edit and add or delete
    ''' button ends in Invalidate.
    ''' </summary>
    Private Sub MyForm_Invalidate(sender As Object, e As EventArgs) Handles Me.Invalidated, PIC_Draw.Invalidated
        Try
            DrawSlabSectionTemp(SL, OptionIsCircularB)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MyForm_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint, PIC_Draw.Paint
        Try
            DrawSlabSectionTemp(SL, OptionIsCircularB)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handles the same Invalidated events as the handler above, so each invalidation draws twice;
    ''' this one has no Try of its own.
    ''' </summary>
    Private Sub MyForm_Invalidate(sender As Object, e As InvalidateEventArgs) Handles Me.Invalidated, PIC_Draw.Invalidated
        DrawSlabSectionTemp(SL, OptionIsCircularB)
    End Sub

    ''' <summary>
    ''' Redraws after resize, move and load, because the earlier drawing is not kept.
    ''' </summary>
    Private Sub Form_Rezise(sender As Object, e As EventArgs) Handles MyClass.Resize, MyClass.Move, MyClass.Load, MyBase.Load
        Try
            DrawSlabSectionTemp(SL, OptionIsCircularB)
        Catch ex As Exception
        End Try
    End Sub

#Region "Focus"
    ''' <summary>
    ''' On focus or first show, forces an immediate redraw: Invalidate queues it, InvokePaint calls
    ''' the Paint handlers now, whose body ignores the event argument, and Refresh repaints at once.
    ''' </summary>
    Private Sub GetMyFocus(Sender As Object, e As EventArgs) Handles MyBase.GotFocus, MyClass.GotFocus, MyClass.Shown
        Try
            Me.Invalidate()
            Me.InvokePaint(Me, Nothing)
        Catch ex As Exception

        End Try
        Me.Refresh()
    End Sub
    Public Sub Me_Focused(sender As Object, e As EventArgs) Handles MyBase.Enter
        Try
            Me.Invalidate()
        Catch ex As Exception

        End Try
    End Sub
#End Region

    Private Sub InitFormLocale()
        ' Passes this form to the module routine that applies the localized texts.
        Call MOD_Localization.InitFormLocale(CType(Me, Form))
    End Sub

End Class
End Namespace
