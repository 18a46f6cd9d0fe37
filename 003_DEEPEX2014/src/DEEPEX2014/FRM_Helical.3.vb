' Keeps a list of helical anchors (Htemp) in step with the LST_Tiebacks list and with the form's
' boxes, combos and plates grid, using LST_Tiebacks.SelectedIndex as the shared index into Htemp.
' Selecting a list entry refreshes the form from that anchor. Each input control has a Validating
' handler that checks the text (positive number, range or unique name) and cancels the focus
' change on error. A Validated handler, raised only when validation was not cancelled, then writes
' the value into the selected anchor. Changes to strengths, shaft diameter or thickness prompt the
' user and can recompute derived section properties, which are copied back into the display boxes.
Imports System.ComponentModel
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MODDeepEx
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Public Class FRM_Helical
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the unit label beside each input from the project information. Area labels append "^2"
    ''' to a length unit, and Label38 shows the inverse of the force unit, so a force unit of kN
    ''' gives "1/kN".
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal MyI As MODprojectInfo.ProjectInformation)
        LAB_Fc1.Text = MyI.UnitFy
        LAB_Fc2.Text = MyI.UnitFy
        LAB_D1.Text = MyI.UnitD
        LAB_D2.Text = MyI.UnitD
        LAB_D3.Text = MyI.UnitD
        LAB_DX6.Text = MyI.UnitD
        LAB_E2.Text = MyI.UnitE
        LAB_L1.Text = MyI.UnitD
        LAB_L4.Text = MyI.UnitL
        LAB_L2.Text = MyI.UnitL
        LAB_D5.Text = MyI.UnitD
        LAB_D6.Text = MyI.UnitD
        LAB_DX20.Text = MyI.UnitD
        LAB_DX21.Text = MyI.UnitD
        LAB_DX22.Text = MyI.UnitD

        LAB_M1.Text = MyI.UnitM
        LAB_M2.Text = MyI.UnitM

        LAB_I1.Text = MyI.UnitI
        LAB_I3.Text = MyI.UnitI
        LAB_IX5.Text = MyI.UnitI
        LAB_IX6.Text = MyI.UnitI

        LAB_Sx1.Text = MyI.UnitSxx

        LAB_Sx3.Text = MyI.UnitSxx
        LAB_Sx4.Text = MyI.UnitSxx

        LAB_SX5.Text = MyI.UnitSxx
        LAB_SX6.Text = MyI.UnitSxx
        LAB_A2.Text = MyI.UnitD & "^2"
        LAB_A3.Text = MyI.UnitD & "^2"
        LAB_A1.Text = MyI.UnitL & "^2"

        Label10.Text = MyI.UnitF
        Label23.Text = MyI.UnitF
        LAB_F11.Text = MyI.UnitF
        LAB_F12.Text = MyI.UnitF
        Label38.Text = "1/" & MyI.UnitF

        Label41.Text = MyI.UnitM

    End Sub

    Private Sub EnableItems(ByRef H As Helical_Anchor)

    End Sub

    ''' <summary>
    ''' Stores the new index in nLST before the Try, then refreshes all controls from the anchor at
    ''' that index using plate index nPlate. Any error from the refresh is swallowed, for example an
    ''' index of -1 when nothing is selected, so the selection change itself does not raise.
    ''' </summary>
    Private Sub LST_Tiebacks_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LST_Tiebacks.SelectedIndexChanged
        nLST = LST_Tiebacks.SelectedIndex

        Try

            UpdateHelicalForm(Htemp(nLST), nPlate)
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Rebuilds the plates grid from H.MyPlates with one row per plate and row headers numbered
    ''' from 1. DGV_PlatesIsUpdating is True while filling so code that reads the flag can tell a
    ''' refill from user edits. It is reset after the Try, so it returns to False even when filling
    ''' fails part way.
    ''' </summary>
    Private Sub UpdateDGV(ByRef H As Helical_Anchor)
        DGV_PlatesIsUpdating = True
        Try
            DGV_Plates.Rows.Clear()

            Dim i As Integer
            Dim NumberOfPlates As Integer
            Dim iDh As Integer
            Dim iB As Integer
            Dim iBext As Integer
            Dim iSp As Integer
            Dim iTh As Integer
            Dim iAeff As Integer
            Dim iQs As Integer

            ' Columns are located by column object rather than by fixed number. IndexOf gives -1
            ' for a column not in the grid, and that property is then skipped for every row.
            iDh = DGV_Plates.Columns.IndexOf(COL_Dh)
            iB = DGV_Plates.Columns.IndexOf(COL_B)
            iBext = DGV_Plates.Columns.IndexOf(COL_Bext)
            iSp = DGV_Plates.Columns.IndexOf(COL_S)
            iTh = DGV_Plates.Columns.IndexOf(COL_TH)
            iAeff = DGV_Plates.Columns.IndexOf(COL_AEFF)
            iQs = DGV_Plates.Columns.IndexOf(COL_Qs)

            ' The loop bound is count minus one, so an anchor with no plates gives -1, the loop
            ' body never runs, and the grid stays empty.
            NumberOfPlates = H.MyPlates.Count - 1
            For i = 0 To NumberOfPlates
                ' The grid was just cleared, so the row appended here has index i and the cell
                ' writes below address it.
                Call DGV_Plates.Rows.Add()
                DGV_Plates.Rows(i).HeaderCell.Value = (i + 1).ToString
                If Not iDh < 0 Then
                    DGV_Plates(iDh, i).Value = H.MyPlates(i).Dh
                End If
                If Not iB < 0 Then
                    DGV_Plates(iB, i).Value = H.MyPlates(i).B
                End If
                If Not iBext < 0 Then
                    DGV_Plates(iBext, i).Value = H.MyPlates(i).Bext
                End If

                If Not iSp < 0 Then
                    DGV_Plates(iSp, i).Value = H.MyPlates(i).S
                End If

                If Not iTh < 0 Then
                    DGV_Plates(iTh, i).Value = H.MyPlates(i).Th

                End If
                If Not iAeff < 0 Then
                    DGV_Plates(iAeff, i).Value = H.MyPlates(i).AhelixEffective
                End If
                If Not iQs < 0 Then
                    DGV_Plates(iQs, i).Value = H.MyPlates(i).Qs
                End If

            Next
        Catch ex As Exception

        End Try
        DGV_PlatesIsUpdating = False
    End Sub

    ''' <summary>
    ''' Refills the configuration combo with "None" at position 0, followed by each stored
    ''' configuration numbered from 1. For example, a second configuration named X appears as "2:
    ''' X", so combo index k maps to HelicalPlateConfigs(k - 1). The selection is then reset to
    ''' "None".
    ''' </summary>
    Private Sub UpdatePlateConfigList(ByRef H As Helical_Anchor)
        CBX_Configs.Items.Clear()
        CBX_Configs.Items.Add("None")
        If H.HelicalPlateConfigs.Count > 0 Then
            For i = 0 To H.HelicalPlateConfigs.Count - 1
                CBX_Configs.Items.Add(CStr(i + 1) & ": " & H.HelicalPlateConfigs(i).Name)
            Next
        End If
        CBX_Configs.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Repeats the uniqueness check after Validating has accepted the text. The selected entry is
    ''' skipped so an anchor may keep its own name. On success the list item, the box and the
    ''' anchor's Name all hold the same text, keeping list position i and Htemp(i) in step.
    ''' </summary>
    Private Sub TXT_name_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txtString As String
        Dim ListCount As Integer
        Dim ComparActive As Integer

        txtString = sender.text
        ComparActive = LST_Tiebacks.SelectedIndex


        Dim Item As String

        Try
            Dim i As Integer
            For i = 0 To LST_Tiebacks.Items.Count - 1
                'check to see it name is unique
                Item = LST_Tiebacks.Items(i)
                ' Text comparison mode treats "Anchor" and "ANCHOR" as the same name. "And"
                ' evaluates both sides on every pass.
                If StrComp(txtString, Item, CompareMethod.Text) = 0 And ComparActive <> i Then
                    Throw New Exception("This helical anchor name already exists. Enter another name.")
                End If
            Next
            ' After the item text is replaced, the selection is set back to the same index so the
            ' form stays on the anchor being edited.
            LST_Tiebacks.Items.Item(ComparActive) = txtString
            LST_Tiebacks.SelectedIndex = ComparActive

            TXT_Name.Text = txtString
            Htemp(ComparActive).Name = txtString

        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Prevents focus from leaving the name box while its text matches another entry: a match
    ''' throws, and the Catch sets e.Cancel and shows the message beside the box. The loop runs 1 to
    ''' ListCount and reads item i - 1, so three entries are checked as items 0, 1 and 2, skipping
    ''' the selected one.
    ''' </summary>
    Private Sub TXT_name_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Name.Validating
        Dim ListCount As Integer
        Dim i As Integer
        Dim ComparActive As Integer
        ListCount = LST_Tiebacks.Items.Count
        ComparActive = LST_Tiebacks.SelectedIndex

        Try
            Dim txtString As String
            txtString = sender.Text
            Dim Item As String

            For i = 1 To ListCount
                Item = LST_Tiebacks.Items(i - 1)
                ' Both sides are upper-cased as well as compared in text mode, so case never
                ' distinguishes two names.
                If StrComp(txtString.ToUpper, Item.ToUpper, CompareMethod.Text) = 0 And ComparActive <> i - 1 Then
                    Throw New Exception("Helical anchor name must be unique.")
                End If
            Next

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the box text into the selected anchor's MAN. An empty box is stored as a single
    ''' space, which matches what the shared Validating handler puts into the box.
    ''' </summary>
    Private Sub TXT_MAN_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_MAN.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txtString As String
        Dim ComparActive As Integer
        txtString = sender.text
        ComparActive = LST_Tiebacks.SelectedIndex

        Try
            If txtString = "" Then
                txtString = " "
            End If
            Htemp(ComparActive).MAN = txtString

        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Serves three boxes. It replaces an empty entry with a single space in the box itself, so the
    ''' Validated handlers that read the box afterwards never store an empty string for these
    ''' fields.
    ''' </summary>
    Private Sub TXT_MAN_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_MAN.Validating, TXT_WEB.Validating, TXT_TEL.Validating
        Try
            Dim txtString As String
            Dim ComparActive As Integer
            txtString = sender.Text
            If txtString = "" Then
                txtString = " "
                sender.text = txtString
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Same pattern as the MAN handler, writing into TEL with an empty box stored as one space.
    ''' </summary>
    Private Sub TXT_TEL_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_TEL.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txtString As String
        Dim ComparActive As Integer
        txtString = sender.text
        ComparActive = LST_Tiebacks.SelectedIndex


        Try
            If txtString = "" Then
                txtString = " "
            End If
            Htemp(ComparActive).TEL = txtString

        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Same pattern again, writing into WEB.
    ''' </summary>
    Private Sub TXT_WEB_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_WEB.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txtString As String
        Dim ComparActive As Integer
        txtString = sender.text
        ComparActive = LST_Tiebacks.SelectedIndex


        Try
            If txtString = "" Then
                txtString = " "
            End If
            Htemp(ComparActive).WEB = txtString

        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Keeps the previous Fy, assigns the box text, and prompts only when the stored value actually
    ''' changed, so retyping the same number gives no prompt. Yes recalculates basic properties and
    ''' refreshes the property boxes but leaves the plates grid as it is, since OptUpdateDGV is
    ''' False.
    ''' </summary>
    Private Sub CBX_Fy_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_fy.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txtString As String
        Dim ComparActive As Integer
        txtString = sender.text
        ComparActive = LST_Tiebacks.SelectedIndex

        Dim FyOld As Double
        FyOld = Htemp(ComparActive).Fy
        Htemp(ComparActive).Fy = sender.Text

        If FyOld <> Htemp(ComparActive).Fy Then
            Dim strHeader As String
            strHeader = "Yield strength changed. Would you like to recalculate other properties?"

            If MsgBox(strHeader, MsgBoxStyle.YesNo, "Option: Evaluate property?") = MsgBoxResult.Yes Then
                Call RecalcAndUpdateBasicProperties(Htemp(ComparActive), False)
            End If
        End If

    End Sub
    ''' <summary>
    ''' When Fu changes and the user answers Yes, QuT is recomputed as A × Fu × ConvFY and rounded
    ''' to RoundF decimal places; for example A = 2, Fu = 3 and ConvFY = 1 give 6. Torsion
    ''' parameters are then recalculated. Only the QuT and Tplastic boxes are refreshed, not the
    ''' other basic properties.
    ''' </summary>
    Private Sub CBX_Fu_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_Fu.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txtString As String
        Dim ComparActive As Integer
        txtString = sender.text
        ComparActive = LST_Tiebacks.SelectedIndex

        Dim FuOld As Double
        FuOld = Htemp(ComparActive).Fu
        Htemp(ComparActive).Fu = sender.Text
        If FuOld <> Htemp(ComparActive).Fu Then
            Dim strHeader As String
            strHeader = "Utlimate steel strength changed. Would you like to recalculate other relevant properties?"

            If MsgBox(strHeader, MsgBoxStyle.YesNo, "Option: Evaluate property?") = MsgBoxResult.Yes Then
                Htemp(ComparActive).QuT = Htemp(ComparActive).A * Htemp(ComparActive).Fu * Project3D.GeneralInfo.ConvFY
                Htemp(ComparActive).QuT = Math.Round(Htemp(ComparActive).QuT, Project3D.GeneralInfo.RoundF)
                Htemp(ComparActive).RecalcTorsionParameters(True, False, False)
                TXT_Qut.Text = Htemp(ComparActive).QuT
                TXT_Tplastic.Text = Htemp(ComparActive).Tplastic
            End If
        End If

    End Sub
    ''' <summary>
    ''' Stores Fc directly, with no prompt or recalculation, unlike Fy and Fu.
    ''' </summary>
    Private Sub CBX_Fc_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_Fc.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txtString As String
        Dim ComparActive As Integer
        txtString = sender.text
        ComparActive = LST_Tiebacks.SelectedIndex

        Dim FcOld As Double
        FcOld = Htemp(ComparActive).Fc
        Htemp(ComparActive).Fc = sender.Text

    End Sub
    ''' <summary>
    ''' Shared check for the three strength combos. Any exception from ValidatePositiveNumber
    ''' cancels the focus change and shows its message, so the Validated handlers above only receive
    ''' accepted text.
    ''' </summary>
    Private Sub CBX_Fy_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CBX_fy.Validating, CBX_Fu.Validating, CBX_Fc.Validating
        Try
            Dim ComparActive As Integer
            ComparActive = LST_Tiebacks.SelectedIndex
            Call ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Has the anchor recompute its section properties, then copies each result into its display
    ''' box. The plates grid is rebuilt only when OptUpdateDGV is True, which the diameter handler
    ''' requests and the Fy and thickness handlers do not.
    ''' </summary>
    Private Sub RecalcAndUpdateBasicProperties(ByRef H As Helical_Anchor, ByRef OptUpdateDGV As Boolean)
        H.RecalculateBasicProperties()
        TXT_Apipe.Text = H.A
        TXT_Tp.Text = H.Tp
        TXT_Ixx.Text = H.I
        TXT_rX.Text = H.r
        TXT_Sxx.Text = H.Sxx
        TXT_Zxx.Text = H.Zxx
        TXT_Qshaft.Text = H.Qshaft
        TXT_Qut.Text = H.QuT
        ' This reads plate 0 only when the anchor has at least one plate. There is no Try here, so
        ' an error goes back to the calling handler.
        If H.MyPlates.Count > 0 Then
            TXT_Aeffect.Text = H.MyPlates(0).AhelixEffective
        End If
        TXT_J.Text = H.J
        TXT_Telastic.Text = H.Ty
        TXT_Tplastic.Text = H.Tplastic
        TXT_PERuser.Text = H.PerimeterUser
        TXT_Sxy.Text = H.Sxy

        If OptUpdateDGV Then
            Call UpdateDGV(H)
        End If

    End Sub
    ''' <summary>
    ''' The external pipe values must be recomputed on the anchor before H.ExternalPipe is pushed to
    ''' the pipe display, or the display would show the previous values.
    ''' </summary>
    Private Sub RecalcAndUpdateExternalCasingProperties(ByRef H As Helical_Anchor)

        'in case shaft parameters (diam, thickness, area change) update everything
        'including tubular casing
        Call H.RecalculateExternalPipeBasicProperties()
        Call UpdateHelicalPipeProperties(H.ExternalPipe)


    End Sub

    ''' <summary>
    ''' Writes the area text into A unconditionally. TXT_Apipe_Validated is attached to the same
    ''' event and also assigns A.
    ''' </summary>
    Private Sub TXT_A_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Apipe.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txtString As String
        Dim ComparActive As Integer
        txtString = sender.text
        ComparActive = LST_Tiebacks.SelectedIndex
        Htemp(ComparActive).A = sender.Text

    End Sub

    ''' <summary>
    ''' Positive-number check shared by the area and user perimeter boxes. TXT_Apipe also has
    ''' TXT_Apipe_Validating attached, so that box is checked by both handlers.
    ''' </summary>
    Private Sub TXT_A_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Apipe.Validating, TXT_PERuser.Validating
        Try
            Call ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Stores the new Dp, then limits Tp to at most half of it. For example, Dp = 3 with Tp = 2
    ''' leaves Tp = 1.5, while Tp = 0.25 is kept. The limit is applied whether or not Dp changed;
    ''' only a real change prompts, and Yes also rebuilds the plates grid.
    ''' </summary>
    Private Sub TXT_Dp_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Dp.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txtString As String
        Dim ComparActive As Integer
        txtString = sender.text
        ComparActive = LST_Tiebacks.SelectedIndex
        Dim yValDp As Double
        yValDp = Htemp(ComparActive).Dp
        Htemp(ComparActive).Dp = sender.Text

        Dim tempD As Double = Htemp(ComparActive).Dp / 2
        tempD = Math.Min(tempD, Htemp(ComparActive).Tp)

        Htemp(ComparActive).Tp = tempD

        If yValDp <> Htemp(ComparActive).Dp Then
            'change of the shaft diameter directly affects both area (a pipe) or I & r in a W-shaped cross section
            Dim strHeader As String
            strHeader = "Shaft diameter changed. Would you like to recalculate the shaft area and other properties?"
            If MsgBox(strHeader, MsgBoxStyle.YesNo, "Option: Evaluate property?") = MsgBoxResult.Yes Then
                Call RecalcAndUpdateBasicProperties(Htemp(ComparActive), True)

            End If



        End If
    End Sub

    ''' <summary>
    ''' Stores the user perimeter directly, with no prompt.
    ''' </summary>
    Private Sub TXT_PER_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_PERuser.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txtString As String
        Dim ComparActive As Integer
        txtString = sender.text
        ComparActive = LST_Tiebacks.SelectedIndex

        Dim Value As Double
        Value = Htemp(ComparActive).PerimeterUser
        Htemp(ComparActive).PerimeterUser = sender.Text

    End Sub
    ''' <summary>
    ''' The diameter only has to be positive. The thickness is afterwards held to half of it by the
    ''' Validated handler and by the thickness range check.
    ''' </summary>
    Private Sub TXT_Dp_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Dp.Validating
        Try

            Call ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Stores Tp and prompts only when the value changed. Yes recalculates the basic properties
    ''' without rebuilding the plates grid.
    ''' </summary>
    Private Sub TXT_tp_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Tp.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txtString As String
        Dim ComparActive As Integer
        txtString = sender.text
        ComparActive = LST_Tiebacks.SelectedIndex
        Dim ytp As Double
        ytp = Htemp(ComparActive).Tp
        Htemp(ComparActive).Tp = sender.Text

        If ytp <> Htemp(ComparActive).Tp Then
            Dim strHeader As String
            strHeader = "Shaft thickness changed. Would you like to recalculate the shaft area and other properties?"

            If MsgBox(strHeader, MsgBoxStyle.YesNo, "Option: Evaluate property?") = MsgBoxResult.Yes Then
                Call RecalcAndUpdateBasicProperties(Htemp(ComparActive), False)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Passes 0.0001 and half of the selected anchor's current Dp as limits, together with the
    ''' diameter unit. For example, Dp = 4 gives a range of 0.0001 to 2, so a wall thicker than the
    ''' shaft radius is rejected.
    ''' </summary>
    Private Sub TXT_tp_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Tp.Validating
        Try
            Dim ComparActive As Integer
            ComparActive = LST_Tiebacks.SelectedIndex
            Call ValidateNumber(sender, 0.0001, 0.5 * Htemp(ComparActive).Dp, Project3D.GeneralInfo.UnitD)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Compares A before and after the assignment so the prompt appears only when the stored value
    ''' changes.
    ''' </summary>
    Private Sub TXT_Apipe_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Apipe.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txtString As String
        Dim ComparActive As Integer
        txtString = sender.text
        ComparActive = LST_Tiebacks.SelectedIndex
        Dim Aold As Double
        Aold = Htemp(ComparActive).A
        Htemp(ComparActive).A = sender.Text
        If Aold <> Htemp(ComparActive).A Then
            Dim strHeader As String
            strHeader = "Shaft cross sectional area changed. Re-evaluate capacities?"
            If MsgBox(strHeader, MsgBoxStyle.YesNo, "Option: Evaluate property?") = MsgBoxResult.Yes Then

            End If
        End If


    End Sub

    ''' <summary>
    ''' Rejects a non-positive or non-numeric area before either Validated handler for this box
    ''' runs.
    ''' </summary>
    Private Sub TXT_Apipe_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Apipe.Validating
        Try
            Dim ComparActive As Integer
            ComparActive = LST_Tiebacks.SelectedIndex
            Call ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_Ixx_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Ixx.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txtString As String
        Dim ComparActive As Integer
        txtString = sender.text
        ComparActive = LST_Tiebacks.SelectedIndex
        Dim yIxx As Double
        yIxx = Htemp(ComparActive).I
        Htemp(ComparActive).I = sender.Text

        If yIxx <> Htemp(ComparActive).I Then
            Dim strHeader As String
            strHeader = "Shaft moment of inertia area changed. Re-evaluate r?"
            If MsgBox(strHeader, MsgBoxStyle.YesNo, "Option: Evaluate property?") = MsgBoxResult.Yes Then

            End If
        End If
    End Sub

    ''' <summary>
    ''' One positive-number check shared by seven section-property boxes, including TXT_Efree and
    ''' the torsion constant box.
    ''' </summary>
    Private Sub TXT_Ixx_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Ixx.Validating, TXT_rX.Validating, TXT_Efree.Validating, TXT_Sxy.Validating, TXT_Zxx.Validating, TXT_J.Validating, TXT_Sxx.Validating
        Try
            Dim ComparActive As Integer
            ComparActive = LST_Tiebacks.SelectedIndex
            Call ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores Sxx as typed. No other property is recalculated from it.
    ''' </summary>
    Private Sub TXT_Sxx_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Sxx.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txtString As String
        Dim ComparActive As Integer
        txtString = sender.text
        ComparActive = LST_Tiebacks.SelectedIndex

        Htemp(ComparActive).Sxx = sender.Text
    End Sub

    ''' <summary>
    ''' Stores Sxy as typed, with no recalculation.
    ''' </summary>
    Private Sub TXT_Sxy_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Sxy.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txtString As String
        Dim ComparActive As Integer
        txtString = sender.text
        ComparActive = LST_Tiebacks.SelectedIndex

        Htemp(ComparActive).Sxy = sender.Text
    End Sub

    ''' <summary>
    ''' The TXT_Efree box writes to the anchor's E property.
    ''' </summary>
    Private Sub TXT_eFREE_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Efree.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txtString As String
        Dim ComparActive As Integer
        txtString = sender.text
        ComparActive = LST_Tiebacks.SelectedIndex

        Htemp(ComparActive).E = sender.Text

    End Sub
End Class
End Namespace
