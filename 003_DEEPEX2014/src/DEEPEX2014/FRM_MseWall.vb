' Shows a modal dialog for editing one MSE wall of a design section. The constructor that takes a
' wall copies it into MyW and fills the text boxes, unit labels and block grid from that copy. It
' then blocks in ShowDialog, and the OK and Cancel buttons only hide the form, which hands control
' back to the constructor. When OK has set GetValues, GetSupport rebuilds the last wall of the
' section from four corner points read from the boxes, and the section bitmaps are redrawn.
' Validating handlers reject non-numeric text, while Validated and Paint events redraw MyW into
' PIC_Draw1.
Imports System.ComponentModel
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_Draw2DPlan
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_DrawDeepEX2D
Namespace DEEPEX2014
Public Class FRM_MseWall
    ''' <summary>
    ''' Working copy of the wall being edited; the check box and type combo write into it directly,
    ''' and every preview drawing reads it.
    ''' </summary>
    Dim MyW As MSEwall
    Dim nSectionCur As Integer
    Dim MyStage1 As Integer
    Dim MySPindexNew As Integer

    ''' <summary>
    ''' Set only by the OK button; the constructor reads it after ShowDialog returns to decide
    ''' whether the edits are written back to the project.
    ''' </summary>
    Public GetValues As Boolean = False
    ''' <summary>
    ''' Builds and localizes the form without loading a wall or showing it, then hands the form's
    ''' controls to AddControlFormToXml with the given document and node.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' Chiamata richiesta da Progettazione form Windows.
        InitializeComponent()

        ' Aggiungere qualsiasi inizializzazione dopo la chiamata a InitializeComponent().
        InitFormLocale()

        Call AddControlFormToXml(Me, xDoc, node)

    End Sub
    ''' <summary>
    ''' Edits a copy rather than the caller's wall, so Cancel leaves the passed wall as it was.
    ''' </summary>
    Sub New(ByRef MyW1 As Object)

        Elegant.Ui.RibbonLicenser.LicenseKey = "YOUR-LICENSE-KEY"
        ' Chiamata richiesta da Progettazione form Windows.
        InitializeComponent()

        ' Aggiungere qualsiasi inizializzazione dopo la chiamata a InitializeComponent().

        MyW = New MSEwall(1)
        ' Copy must run before Update_Form and UpdateBlockGrid, which index MyW.MyBlockRows and
        ' need at least one row with one block.
        MyW.Copy(MyW1, MyW)

        Call InitFormLocale()
        With Project3D
            UpdateMyUnits(Project3D.GeneralInfo)
            Call Update_Form()
            Call UpdateBlockGrid(MyW, DGV)
            ' A wall type outside the combo's item range would throw on assignment; it is
            ' swallowed and the combo keeps its default selection.
            Try
                CBX_Type.SelectedIndex = MyW.WallType
            Catch ex As Exception

            End Try


            ' Blocks here until BTNOk or BTNCancel hides the form; only then is GetValues checked.
            Me.ShowDialog()

            If GetValues Then
                ' The rebuilt geometry goes into the last element of the section's MSEwalls array,
                ' not into the object passed to the constructor.
                Dim LL As Integer = .DesignSections(nSectionCur).MSEwalls.GetUpperBound(0)
                Call GetSupport(.DesignSections(nSectionCur).MSEwalls(LL), MyStage1, .DesignSections(nSectionCur))
                ' Redraws the section bitmaps so the changed wall appears outside this dialog.
                Call MOD_DesignSections.UpdateBitmapsNow(.DesignSections, False, nSectionCur)
            End If
        End With

    End Sub
    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
    End Sub
    ''' <summary>
    ''' Reads the text boxes with CDbl; their Validating handlers reject non-numeric text and turn an
    ''' empty box into 0.
    ''' Builds four points: 0 top face, 1 bottom face, 2 and 3 the back ends of the bottom and top
    ''' widths.
    ''' </summary>
    Private Sub GetSupport(ByRef MyW As MSEwall, ByVal MyN As Integer, ByRef DS As DesignSection)

        ' Type and side are stored before the points are built, because the side chosen below
        ' decides which way the widths are laid off.
        MyW.WallType = CBX_Type.SelectedIndex
        MyW.ReinforcementIsR = CHK_ReinforcementIsR.Checked


        'First get the  main dimensions
        Dim XTOP, Xbot, bb, tt As Double
        Dim DX(), DY(), alpha As Double
        XTOP = CDbl(TXT_Xtop.Text)
        Xbot = CDbl(TXT_Xbot.Text)
        ' Overrides the check box. When the top face point lies at or left of the bottom one, the
        ' reinforcement goes to the right (+X); otherwise it goes to the left. For example, Xtop 2
        ' and Xbot 0 makes ReinforcementIsR True.
        If XTOP <= Xbot Then
            MyW.ReinforcementIsR = False
        Else
            MyW.ReinforcementIsR = True

        End If

        MyW.AlphaBase = CDbl(TXT_AlphaBase.Text)
        ReDim DX(3), DY(3)
        DX(0) = CDbl(TXT_Xtop.Text)
        DY(0) = CDbl(TXT_Ztop.Text)
        DX(1) = CDbl(TXT_Xbot.Text)
        DY(1) = CDbl(TXT_Zbot.Text)
        bb = CDbl(TXT_BotWidth.Text)
        tt = CDbl(TXT_TopWidth.Text)
        Dim Ka, Kb As Double
        ' The base angle is entered in degrees and converted to radians for Cos and Sin.
        alpha = CDbl(TXT_AlphaBase.Text) * Math.PI / 180
        ' The bottom width is laid along the base slope. With bb 3 and angle 0, Ka is 3 and Kb is
        ' 0, so Xbot 10 gives DX(2) 13 on the +X side or 7 when ReinforcementIsR is True. The rise
        ' Kb is added in both cases.
        Ka = bb * Math.Cos(alpha)
        Kb = bb * Math.Sin(alpha)
        If MyW.ReinforcementIsR = False Then
            DX(2) = DX(1) + Ka
            DY(2) = DY(1) + Kb
        Else
            DX(2) = DX(1) - Ka
            DY(2) = DY(1) + Kb
        End If

        ' The top width uses the same angle from the top face point, so the top and bottom back
        ' edges stay parallel.
        Ka = tt * Math.Cos(alpha)
        Kb = tt * Math.Sin(alpha)
        If MyW.ReinforcementIsR = False Then
            DX(3) = DX(0) + Ka
            DY(3) = DY(0) + Kb
        Else
            DX(3) = DX(0) - Ka
            DY(3) = DY(0) + Kb
        End If
        ' The wall's own routine regenerates all block rows from these four points for stage MyN
        ' within section DS.
        MyW.GenerateBlockWallFromUserPoints(DX, DY, DS, MyN)

    End Sub

    Private Sub Update_Form()

        ' The unit weight box is reset to a fixed default on every load (90 when UnitSystem is 1,
        ' otherwise 16), so the wall's stored value is not shown here.
        If Project3D.GeneralInfo.UnitSystem = 1 Then
            TXT_g_block.Text = 90
        Else
            TXT_g_block.Text = 16
        End If
        TXT_CblockL.Text = MyW.Gabion.Length
        TXT_CblockH.Text = MyW.Gabion.Height
        TXT_AlphaBase.Text = Math.Round(MyW.AlphaBase, 3)

        CHK_ReinforcementIsR.Checked = MyW.ReinforcementIsR
        ' Geometry is read back from the blocks themselves. Points 0 and 1 of the first block in
        ' row 0 give the bottom face, and points 2 and 3 of the first block in the last row give
        ' the top.
        Dim IL As Integer = MyW.MyBlockRows.Count - 1
        Dim xbot, ybot As Double
        xbot = Math.Round(MyW.MyBlockRows(0).Blocks(0).X(0), 3) 'punto estremo
        ybot = Math.Round(MyW.MyBlockRows(0).Blocks(0).Y(0), 3) 'punto estremo
        Dim x21, y21 As Double
        x21 = Math.Round(MyW.MyBlockRows(0).Blocks(0).X(1), 3) 'punto estremo
        y21 = Math.Round(MyW.MyBlockRows(0).Blocks(0).Y(1), 3) 'punto estremo
        Dim xab1, yab1, xab2, yab2 As Double
        xab1 = Math.Round(MyW.MyBlockRows(IL).Blocks(0).X(2), 3)  'punto estremo
        yab1 = Math.Round(MyW.MyBlockRows(IL).Blocks(0).Y(2), 3)  'punto estremo
        xab2 = Math.Round(MyW.MyBlockRows(IL).Blocks(0).X(3), 3) 'punto estremo
        yab2 = Math.Round(MyW.MyBlockRows(IL).Blocks(0).Y(3), 3)  'punto estremo
        TXT_Xbot.Text = xbot
        TXT_Zbot.Text = ybot
        TXT_Xtop.Text = xab2
        TXT_Ztop.Text = yab2
        ' Widths are the straight distances between the paired points. For example, (1,5) to (4,5)
        ' gives 3. This is the inverse of how GetSupport lays them out from the angle.
        TXT_TopWidth.Text = Math.Round(Math.Sqrt((xab2 - xab1) ^ 2 + (yab2 - yab1) ^ 2), 3)
        TXT_BotWidth.Text = Math.Round(Math.Sqrt((x21 - xbot) ^ 2 + (y21 - ybot) ^ 2), 3)
    End Sub

    ''' <summary>
    ''' Length boxes get the length unit. The weight label gets the material unit, and the last
    ''' label gets force per length, for example kN/m if the units are kN and m.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal MyI As ProjectInformation)

        Dim MyMatUnitC As String = MyI.UnitgMat
        Dim s2 As String = MyI.UnitL
        Dim Dum As String = MyI.UnitF + "/" + MyI.UnitL
        LAB_L1.Text = s2
        LAB_L2.Text = s2
        LAB_L3.Text = s2
        LAB_L4.Text = s2
        LAB_TopWidth.Text = s2
        LAB_BotWidth.Text = s2
        Label13.Text = s2
        Label11.Text = s2
        Label18.Text = s2
        Label16.Text = s2 'CblochL,CblockH

        LAB_g.Text = MyMatUnitC
        LAB_W.Text = Dum

    End Sub
    ''' <summary>
    ''' Writes one grid row per block row: block count, height and width of that row's first block,
    ''' and the Y of its reference point. Blocks in a row are assumed to share the first block's
    ''' size.
    ''' </summary>
    Private Sub UpdateBlockGrid(ByRef c As MSEwall, ByRef D As DataGridView)

        D.Rows.Clear()
        Dim nR As Integer = c.MyBlockRows.Count - 1
        For i = 0 To nR
            D.Rows.Add()
            D.Item(0, i).Value = c.MyBlockRows(i).Blocks.Count
            D.Item(1, i).Value = c.MyBlockRows(i).Blocks(0).Height
            D.Item(2, i).Value = c.MyBlockRows(i).Blocks(0).Width
            D.Item(3, i).Value = c.MyBlockRows(i).RefPoint.Y
        Next


    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        Dim MT As String
        Dim nsection As Integer
        With Project3D
            ' Results already exist, so the change needs confirmation because it clears the
            ' calculated flags of the section and its current stage.
            If IsCalculated Then
                If LangNumber = 1 Then
                    MT = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf
                    MT = MT & "Si desidera procedere?"
                    nsection = MsgBox(MT, MsgBoxStyle.OkCancel, MyProgName & ":  Avviso")
                Else
                    MT = "This action will reset project results." & vbCrLf
                    MT = MT & "Do you want to proceed?"
                    nsection = MsgBox(MT, MsgBoxStyle.OkCancel, MyProgName & ": WARNING")
                End If
                ' MsgBox returns 1 for OK. On Cancel, GetValues stays False, but the form is still
                ' hidden below, so the dialog closes without applying the edits.
                If nsection = 1 Then
                    GetValues = True
                    .DesignSections(nSectionCur).IsCalculated = False
                    .DesignSections(nSectionCur).Stages(.DesignSections(nSectionCur).StageCur).IsCalculated = False
                End If
            Else
                GetValues = True
            End If

            ' Hiding ends ShowDialog in the constructor, which then applies or discards the edits.
            Me.Hide()
        End With
    End Sub
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click


        ' Closes without setting GetValues, so the constructor writes nothing back.
        Me.Hide()


    End Sub

    Private Sub CHK_UseConcreteFooting_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseConcreteFooting.CheckedChanged
        PAN_Footing.Visible = CHK_UseConcreteFooting.Checked
    End Sub

    Private Sub CBX_Type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Type.SelectedIndexChanged
        ' Only indices 0 to 2 are copied. A cleared selection (-1) leaves the current WallType
        ' unchanged.
        Select Case CBX_Type.SelectedIndex
            Case 0
                MyW.WallType = 0
            Case 1
                MyW.WallType = 1
            Case 2
                MyW.WallType = 2
        End Select

    End Sub

    Private Sub CHK_ReinforcementIsR_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ReinforcementIsR.CheckedChanged

        ' Swaps the docking of the top and bottom panels so the input layout mirrors the side the
        ' reinforcement extends to.
        If Not CHK_ReinforcementIsR.Checked Then
            MyW.ReinforcementIsR = False
            PAN_Top.Dock = DockStyle.Left
            PAN_BOT.Dock = DockStyle.Right
        Else
            MyW.ReinforcementIsR = True
            PAN_Top.Dock = DockStyle.Right
            PAN_BOT.Dock = DockStyle.Left
        End If
    End Sub
    ''' <summary>
    ''' Stricter than ValidateNumber: an empty box throws instead of becoming 0, and a negative
    ''' number is refused.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)

        If sender.Text.Length = 0 Then Throw New Exception("This is a required field")

        Dim EntryAsNumber As Double
        Dim EntryAsText As String
        Dim IsNumber As Boolean
        EntryAsText = sender.Text
        IsNumber = IsNumeric(EntryAsText)

        If IsNumber = False Then
            Throw New Exception("Enter a numeric value")     ' If not a number don't allow the user to continue
        End If

        If IsNumber = True Then
            EntryAsNumber = sender.Text
            If EntryAsNumber < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Accepts any value IsNumeric accepts, including negatives. An empty box is filled with "0" so
    ''' the later CDbl reads cannot fail on it.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim EntryAsText As String
            Dim IsNumber As Boolean
            EntryAsText = sender.Text
            IsNumber = IsNumeric(EntryAsText)
            If IsNumber = False Then
                Throw New Exception("Enter a numeric value")     ' If not a number don't allow the user to continue
            End If
        End If

    End Sub
#Region "Xtop"

    ''' <summary>
    ''' Clears any earlier error and invalidates the form so the preview handler redraws.
    ''' </summary>
    Private Sub TXT_name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated

        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        Try
            TXT_Name.Text = s
            Me.Invalidate()
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Reading Text is the only check, so the name box in practice always passes validation.
    ''' </summary>
    Private Sub TXT_name_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Name.Validating
        Dim T As String
        Try
            T = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_xTop_Validated(sender As Object, e As EventArgs) Handles TXT_Xtop.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As String = sender.text

            TXT_Xtop.Text = s
            Me.Invalidate()
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Setting e.Cancel keeps focus in the box until the text is numeric, and the ErrorProvider
    ''' shows why.
    ''' </summary>
    Private Sub TXT_Xtop_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Xtop.Validating
        Try
            Call ValidateNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
#End Region
#Region "Xbot"

    Private Sub TXT_xbot_Validated(sender As Object, e As EventArgs) Handles TXT_Xbot.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As String = sender.text

            TXT_Xbot.Text = s
            Me.Invalidate()
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_xbot_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Xbot.Validating
        Try
            Call ValidateNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
#End Region
#Region "zTop"

    Private Sub TXT_zTop_Validated(sender As Object, e As EventArgs) Handles TXT_Ztop.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As String = sender.text

            TXT_Ztop.Text = s
            Me.Invalidate()
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_ztop_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Ztop.Validating
        Try
            Call ValidateNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
#End Region
#Region "Zbot"

    Private Sub TXT_zbot_Validated(sender As Object, e As EventArgs) Handles TXT_Zbot.Validated
        ErrorProvider1.SetError(sender, "")
        Dim bb As Double
        ' Minimum wall height depends on the unit system: 2.5 when UnitSystem is 1, otherwise 0.6.
        If Project3D.GeneralInfo.UnitSystem = 1 Then
            bb = 2.5
        Else
            bb = 0.6
        End If
        Try
            Dim s As String = sender.text

            TXT_Zbot.Text = s


            ' These are warnings only; Validated runs after focus has left, so nothing is
            ' rejected.
            If CDbl(TXT_Zbot.Text) > CDbl(TXT_Ztop.Text) Then
                ErrorProvider1.SetError(sender, "Ztop less than Zbot")
            End If


            ' Runs after the order check and replaces its message. For example, Ztop 5 and Zbot 6
            ' gives a gap of -1, so "too close" is what is shown. Ztop 5 and Zbot 4 with
            ' UnitSystem 1 gives a gap of 1, below 2.5.
            If (CDbl(TXT_Ztop.Text) - CDbl(TXT_Zbot.Text)) < bb Then
                ErrorProvider1.SetError(sender, "Ztop and Zbot are too close")
            End If
            Me.Invalidate()
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_zbot_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Zbot.Validating
        Try
            Call ValidateNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
#End Region
#Region "TopWidth"

    Private Sub TXT_TopWidth_Validated(sender As Object, e As EventArgs) Handles TXT_TopWidth.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As String = sender.text

            TXT_TopWidth.Text = s
            Me.Invalidate()
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_TopWidth_Validating(sender As Object, e As CancelEventArgs) Handles TXT_TopWidth.Validating
        Try
            Call ValidateNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
#End Region
#Region "BotWidth"
    Private Sub TXT_botWidth_Validated(sender As Object, e As EventArgs) Handles TXT_BotWidth.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As String = sender.text

            TXT_BotWidth.Text = s
            Me.Invalidate()
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_botWidth_Validating(sender As Object, e As CancelEventArgs) Handles TXT_BotWidth.Validating
        Try
            Call ValidateNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
#End Region
#Region "Alphabase"

    Private Sub TXT_Alphabase_Validated(sender As Object, e As EventArgs) Handles TXT_AlphaBase.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As String = sender.text

            TXT_AlphaBase.Text = s
            Me.Invalidate()
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Alphabase_Validating(sender As Object, e As CancelEventArgs) Handles TXT_AlphaBase.Validating
        Try
            Call ValidateNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Draws on every Invalidated event of the form or the picture box rather than waiting for
    ''' Paint. Errors from a wall with no rows are swallowed, so the preview simply stays as it was.
    ''' </summary>
    Private Sub MyForm_Invalidate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Invalidated, PIC_Draw1.Invalidated
        Try
            Call DrawMSEWallTemp(MyW)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Paint redraws the same preview so it survives the window being covered or resized.
    ''' </summary>
    Private Sub MyForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint, PIC_Draw1.Paint
        Try
            Call DrawMSEWallTemp(MyW)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Draws straight onto the picture box through CreateGraphics, so nothing persists between
    ''' paints. This is why both Paint and Invalidated call this routine.
    ''' </summary>
    Private Sub DrawMSEWallTemp(ByRef MyW As MSEwall)
        Dim MyScale, MyQscale As Double
        Dim g As Graphics = Me.PIC_Draw1.CreateGraphics()
        Dim MyGSet As GraphSetting = New GraphSetting
        Dim pmy As Pen = New Pen(System.Drawing.Color.Black, 1)
        Dim MyI As New ProjectInformation
        Try
            g.Clear(Me.PIC_Draw1.BackColor)
            MyI.UnitSystem = Project3D.GeneralInfo.UnitSystem
            Dim LL As Integer = MyW.MyBlockRows.Count - 1
            ' The drawing bounds come from the corner points of the bottom and top block rows, and
            ' the scale fits the wall to the picture box.
            MyI.Left = Math.Min(MyW.MyBlockRows(LL).Blocks(0).X(3), MyW.MyBlockRows(0).Blocks(0).X(0))
            MyI.Right = Math.Max(MyW.MyBlockRows(LL).Blocks(0).X(3), MyW.MyBlockRows(0).Blocks(0).X(1))
            MyI.Top = Math.Max(MyW.MyBlockRows(LL).Blocks(0).Y(2), MyW.MyBlockRows(LL).Blocks(0).Y(3))
            MyI.Bottom = Math.Min(MyW.MyBlockRows(0).Blocks(0).Y(0), MyW.MyBlockRows(0).Blocks(0).Y(1))
            ' Takes the smaller of the horizontal and vertical pixel-per-unit ratios so the whole
            ' wall fits. For example, a 400 by 300 box with a wall 10 wide and 5 tall gives 40 and
            ' 60, so 40 is used.
            MyScale = Me.PIC_Draw1.Width / (MyI.Right - MyI.Left)
            MyQscale = Me.PIC_Draw1.Height / (MyI.Top - MyI.Bottom)
            If MyQscale < MyScale Then MyScale = MyQscale

            Dim Y0, X0 As Double
            ' Reference point passed to Plan_Scales, built from the top back corner plus half the
            ' spans between the top and bottom corners.
            X0 = Math.Abs(MyW.MyBlockRows(LL).Blocks(0).X(3)) + Math.Abs((MyW.MyBlockRows(LL).Blocks(0).X(3) - MyW.MyBlockRows(0).Blocks(0).X(1)) / 2)
            Y0 = Math.Abs(MyW.MyBlockRows(LL).Blocks(0).Y(3)) + Math.Abs((MyW.MyBlockRows(LL).Blocks(0).Y(3) - MyW.MyBlockRows(0).Blocks(0).Y(0)) / 2)

            Call SetDrawingScales(MyGSet, 0, 0, Me.PIC_Draw1.Width, Me.PIC_Draw1.Height)
            Call Plan_Scales(MyGSet, X0, Y0, MyScale, Me.PIC_Draw1.Width, Me.PIC_Draw1.Height)
            MyQscale = MyScale * Project3D.GeneralInfo.ConvDX

            MyW.Draw(g, MyStage1, 0, 0, MyGSet, MyI, False, 0, False, MyFontMedium)
        Catch ex As Exception

        Finally
            ' The Graphics object comes from CreateGraphics and must be released after every draw,
            ' even on error.
            pmy.Dispose()
            g.Dispose()
        End Try

    End Sub

    Sub Form_loading(ByVal sender As System.Object, ByVal e As EventArgs) Handles Me.Load
        ' VoiceOffForForm is set True while the form is loaded and set back to False once the form
        ' is hidden.
        VoiceOffForForm = True

    End Sub
    Sub Form_VisibleChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub
End Class
End Namespace
