' Fills the helical pile results screen and checks the values typed into its input boxes.
' UpdateRes1 loads per-depth compression and tension capacities and the current stage's axial and
' lateral load-displacement data into grids and charts. UpdateResults writes that stage's
' capacities, stress check, durability losses, torque and unbraced length into text boxes, and
' shows or hides fields by analysis type. Both read a HelicalPileResults object indexed by
' construction stage and format numbers with the project's rounding digits and unit names. Each
' Validating handler sets e.Cancel and an ErrorProvider message when a check fails, and its
' matching Validated handler clears the message.
Imports ZedGraph
Imports DeepEx

Namespace DEEPEX2014
Partial Public Class FRM_HelicalPileSupport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the depth table, the axial P-Y grid and chart, and the lateral grid and chart for one
    ''' stage. The stage data is read only when ResultsExist is true for CurStage.
    ''' </summary>
    Private Sub UpdateRes1(ByRef MySPT As MOD_HelicalPileResults.HelicalPileResults, ByRef CurStage As Integer)
        If MySPT Is Nothing Then Exit Sub
        ' With no depth array there is nothing to tabulate, so the whole depth tab is removed from
        ' the tab control instead of being left empty.
        If MySPT.Zdepth Is Nothing Then
            TabControl1.TabPages.Remove(TabPage_E)
        Else
            ' Each header gets the project's unit name appended in parentheses, so readers know
            ' which force or length unit the rounded numbers are in.
            COL_CAP_COMP.HeaderText = COL_CAP_COMP.HeaderText + " (" + Project3D.GeneralInfo.UnitF + ")"
            COL_DEPTH.HeaderText = COL_DEPTH.HeaderText + " (" + Project3D.GeneralInfo.UnitL + ")"

            CAP_TENSION.HeaderText = CAP_TENSION.HeaderText + " (" + Project3D.GeneralInfo.UnitF + ")"

            ' Rows are added and then addressed by the loop index i, so the grid must start empty
            ' for row i to be the row just added. FdepthCOMP and FdepthTEN are read at the same
            ' index, so they need at least as many entries as Zdepth.
            For i = 0 To MySPT.Zdepth.GetUpperBound(0)
                DGV.Rows.Add()
                DGV.Item(0, i).Value = Math.Round(MySPT.Zdepth(i), 3)
                ' Force columns use the project's RoundF digits while depth is always 3 decimals;
                ' for example, with RoundF = 2 a value of 12.3456 shows as 12.35.
                DGV.Item(1, i).Value = Math.Round(MySPT.FdepthCOMP(i), Project3D.GeneralInfo.RoundF)
                DGV.Item(2, i).Value = Math.Round(MySPT.FdepthTEN(i), Project3D.GeneralInfo.RoundF)
            Next
        End If
        ' Set once the depth table is built, whether or not that table existed.
        enableChanges = True

        If MySPT.ResultsExist(CurStage) Then
            ' Any error while reading the axial response is swallowed, so a bad or short array
            ' just leaves the grid partly filled and the lateral block below still runs.
            Try
                If Not MySPT.PYresponse(CurStage).y Is Nothing Then

                    Dim g As correlationControl.GraphCurve
                    ' The loop runs over y but also reads P(i), so P must have at least as many
                    ' entries as y.
                    For i = 0 To MySPT.PYresponse(CurStage).y.GetUpperBound(0)
                        DGV_Py.Rows.Add()
                        DGV_Py.Item(0, i).Value = Math.Round(MySPT.PYresponse(CurStage).P(i), Project3D.GeneralInfo.RoundF)
                        DGV_Py.Item(1, i).Value = Math.Round(MySPT.PYresponse(CurStage).y(i), Project3D.GeneralInfo.RoundDX)
                    Next
                    ' The same P and y arrays that fill the grid also become one black curve named
                    ' P-Y on the correlation chart.
                    g = New correlationControl.GraphCurve("P-Y", System.Drawing.Color.Black, MySPT.PYresponse(CurStage).P, MySPT.PYresponse(CurStage).y)

                    CVP_PY.addCurve(g, True)
                    CVP_PY.showPanel(False)
                    ' The vertical axis is drawn reversed, so its values increase downward.
                    CVP_PY.GraphControl.GraphPane.YAxis.Scale.IsReverse = True

                End If
                ' These headers get their units even when there is no y data, as long as no
                ' exception was raised first.
                DGV_Py.Columns(0).HeaderText = DGV_Py.Columns(0).HeaderText + " (" + Project3D.GeneralInfo.UnitF + ")"

                DGV_Py.Columns(1).HeaderText = DGV_Py.Columns(1).HeaderText + " (" + Project3D.GeneralInfo.UnitD + ")"

            Catch ex As Exception

            End Try
            'LATERAL
            Try
                ' Lateral results are shown only when the stage has a PY array; the headers get
                ' units only in that case.
                If Not MySPT.LateralPY(CurStage).PY Is Nothing Then

                    For i = 0 To MySPT.LateralPY(CurStage).PY.GetUpperBound(0)
                        DGV_LAT.Rows.Add()
                        ' Each lateral row holds displacement, shear force and moment, each
                        ' rounded with its own digits setting (RoundDX, RoundF, RoundM).
                        DGV_LAT.Item(0, i).Value = Math.Round(MySPT.LateralPY(CurStage).PY(i).DX, Project3D.GeneralInfo.RoundDX)
                        DGV_LAT.Item(1, i).Value = Math.Round(MySPT.LateralPY(CurStage).PY(i).Fx, Project3D.GeneralInfo.RoundF)
                        DGV_LAT.Item(2, i).Value = Math.Round(MySPT.LateralPY(CurStage).PY(i).M, Project3D.GeneralInfo.RoundM)
                    Next

                    DGV_LAT.Columns(0).HeaderText = DGV_LAT.Columns(0).HeaderText + " (" + Project3D.GeneralInfo.UnitD + ")"

                    DGV_LAT.Columns(1).HeaderText = DGV_LAT.Columns(1).HeaderText + " (" + Project3D.GeneralInfo.UnitF + ")"
                    DGV_LAT.Columns(2).HeaderText = DGV_LAT.Columns(2).HeaderText + " (" + Project3D.GeneralInfo.UnitM + ")"

                    ' Plotting of the lateral curve is handed to the results object, which draws
                    ' the same stage data into CVP_LATERAL.
                    MySPT.UpdateCorrelationControlPYlateral(MySPT.LateralPY(CurStage), CVP_LATERAL, CurStage)

                End If

            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' MySPTsec.Type decides which fields are shown and whether capacity values or N/A are written.
    ''' MySPTsec.ProtectionType decides whether the zinc loss panel appears.
    ''' </summary>
    Private Sub UpdateResults(ByVal MySPT As MOD_HelicalPileResults.HelicalPileResults, ByVal CurStage As Integer, ByRef MySPTsec As MOD_PILE_DEEPFND.Helical_Pile)
        'This function populates the result fields on the helical section screen with output from the analysis calculations
        Dim iRoundResF, iRoundResM As Integer
        iRoundResF = Project3D.GeneralInfo.RoundF
        iRoundResM = Project3D.GeneralInfo.RoundM
        ' The outer Try swallows every error, so a failure partway through leaves the fields after
        ' that point unchanged.
        Try
            If MySPT.ResultsExist(CurStage) Then
                ' Axial force, moment and lateral force are rounded to 1 decimal, not to the
                ' project's rounding settings.
                TXT_Paxial.Text = Math.Round(MySPT.Fx(CurStage), 1)
                TXT_M.Text = Math.Round(MySPT.M(CurStage), 1)
                TXT_Flat.Text = Math.Round(MySPT.Flat(CurStage), 1)
                ' Lateral-force and factor-of-safety fields are hidden first; the Select Case
                ' below re-shows only those that fit the analysis type.
                TXT_Flat.Visible = False
                TXT_FlatLF.Visible = False
                Label9.Visible = False
                Label15.Visible = False
                LAB_FL2.Visible = False
                LAB_F9.Visible = False

                LAB_FSgeoUSED.Visible = False
                LAB_FSgeo.Visible = False
                Select Case MySPTsec.Type
                    ' Only the LateralPYcsharp type shows the geotechnical factor of safety
                    ' labels.
                    Case MOD_PILE_DEEPFND.HELICAL_ACTIONS.LateralPYcsharp
                        LAB_FSgeoUSED.Visible = True
                        LAB_FSgeo.Visible = True
                    ' Only the NGI lateral type shows the allowable and ultimate moment fields and
                    ' the structural factor of safety labels.
                    Case MOD_PILE_DEEPFND.HELICAL_ACTIONS.LateralNGI_PY
                        LAB_MxALL.Visible = True
                        LAB_MxULT.Visible = True
                        TXT_MxALL.Visible = True
                        TXT_MxULT.Visible = True
                        LAB_M2.Visible = True
                        LAB_M3.Visible = True

                        LAB_FS_STRused.Visible = True
                        LAB_FS_STR.Visible = True
                End Select
                'GEOTECHNICAL RESULTS
                Try
                Catch ex As Exception

                End Try
                ' The GeoComp and GeoUplift types skip this branch and get N/A in the capacity
                ' fields below. Every other type gets structural, overall and geotechnical
                ' compression and tension capacities, all rounded to RoundF digits.
                If MySPTsec.Type <> MOD_PILE_DEEPFND.HELICAL_ACTIONS.GeoComp And MySPTsec.Type <> MOD_PILE_DEEPFND.HELICAL_ACTIONS.GeoUplift Then
                    TXT_PallSTR.Text = Math.Round(MySPT.PallSTR(CurStage), iRoundResF)
                    TXT_PultSTR.Text = Math.Round(MySPT.PultSTR(CurStage), iRoundResF)

                    TXT_Pall.Text = Math.Round(MySPT.Pall(CurStage), iRoundResF)
                    TXT_Pult.Text = Math.Round(MySPT.Pult(CurStage), iRoundResF)

                    TXT_PallGEO.Text = Math.Round(MySPT.PallGEO(CurStage), iRoundResF)
                    TXT_PultGEO.Text = Math.Round(MySPT.PultGEO(CurStage), iRoundResF)

                    TXT_PallGEOten.Text = Math.Round(MySPT.PallGEOtension(CurStage), iRoundResF)
                    TXT_PultGEOten.Text = Math.Round(MySPT.PultGEOtension(CurStage), iRoundResF)
                    ' The factor of safety and stress check each have their own Try, so a missing
                    ' value there leaves that one field unchanged without stopping the rest of the
                    ' method.
                    Try
                        LAB_FSgeoUSED.Text = Math.Round(MySPT.FS_GEO(CurStage), 3)
                    Catch ex As Exception

                    End Try
                    Try
                        TXT_StressCheck.Text = Math.Round(MySPT.StressCheck(CurStage), 3)
                    Catch ex As Exception

                    End Try
                Else
                    ' For the geotechnical-only types the axial force is still shown, but every
                    ' capacity, moment, stress and factor-of-safety field reads N/A.
                    TXT_Paxial.Text = Math.Round(MySPT.Fx(CurStage), 1)
                    TXT_PallSTR.Text = "N/A"
                    TXT_PallGEO.Text = "N/A"
                    TXT_PultSTR.Text = "N/A"
                    TXT_PultGEO.Text = "N/A"
                    TXT_PallGEOten.Text = "N/A"
                    TXT_PultGEOten.Text = "N/A"
                    TXT_StressCheck.Text = "N/A"
                    TXT_Pall.Text = "N/A"
                    TXT_Pult.Text = "N/A"
                    TXT_MxULT.Text = "N/A"
                    TXT_MxALL.Text = "N/A"
                    LAB_FSgeoUSED.Text = "N/A"
                End If
                ' The calculation text blocks are copied only when present, so a Nothing entry
                ' leaves the previous text in place.
                If Not MySPT.CapGEOcalc(CurStage) Is Nothing Then
                    TXT_GeoCalc.Text = MySPT.CapGEOcalc(CurStage)
                End If
                If Not MySPT.CapSTRcalc(CurStage) Is Nothing Then
                    TXT_STR_Calc.Text = MySPT.CapSTRcalc(CurStage)
                End If

                'DURABILITY RESULTS
                TXT_lossSteel.Text = Math.Round(MySPT.TlossSteel(CurStage), 4)
                ' Steel loss is shown with 4 decimals and protective-coating loss with 2.
                TXT_lossZinc.Text = Math.Round(MySPT.TlossProtect(CurStage), 2)
                GRB_Tloss.Visible = True
                ' The zinc loss panel appears only when ProtectionType is 0. For any other value
                ' the panel is hidden, but the steel-loss group stays visible.
                If MySPTsec.ProtectionType = 0 Then
                    PAN_LossZinc.Visible = True
                    ' Both sides are rounded to 2 decimals before comparing, so a coating
                    ' thickness of 0.086 against a loss of 0.0857 becomes 0.09 <= 0.09 and the
                    ' loss turns red.
                    If Math.Round(MySPTsec.Tgalvanize, 2) <= Math.Round(MySPT.TlossProtect(CurStage), 2) Then
                        TXT_lossZinc.ForeColor = Color.Red
                    End If
                Else
                    PAN_LossZinc.Visible = False
                End If
                ' Any steel section loss that is still above zero after rounding to 4 decimals is
                ' flagged in red.
                If Math.Round(MySPT.TlossSteel(CurStage), 4) > 0 Then
                    TXT_lossSteel.ForeColor = Color.Red
                End If

                ' Torque is a single value, not indexed by stage, and is rounded like a moment.
                TXT_Torque.Text = Math.Round(MySPT.TorqueRequired, Project3D.GeneralInfo.RoundM)

                TXT_LuResult.Text = Math.Round(MySPT.Lunbraced(CurStage), 3)
                'ADD SPT.PLATES and RIBS  ....these fields must be populated from the XML input file prior to running
                For i = 0 To MySP.MyPlates.GetUpperBound(0)
                    DGV_PLATE_XML.Rows.Add()
                    DGV_PLATE_XML.Rows(i).HeaderCell.Value = (i + 1)
                    DGV_PLATE_XML.Item(0, i).Value = "Plate " & i + 1
                Next
                DGV_PLATE_XML.RowHeadersVisible = False
                DGV_PLATE_XML.Visible = True

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''<summary>
    ''Handles Form cell validation where the cell value must be a positive number
    ''</summary>
    ''<remarks></remarks>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        ' Empty text is an error here, unlike ValidateNumber, which turns empty text into 0.
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        Else
            Dim myString As String = sender.Text
            ' IsNumeric decides if the text can be read as a number; text such as abc raises the
            ' numeric message.
            Dim NUM = IsNumeric(myString)
            If Not NUM Then
                Throw New Exception("Enter a numeric value")
            End If
            If NUM Then
                Dim MyNumber As Long = sender.Text
                ' Only values below zero are rejected, so 0 passes; -2 raises the positive-value
                ' message.
                If CDbl(sender.Text) < 0 Then
                    Throw New Exception("Enter a positive value")
                End If
            End If
        End If
    End Sub
    ''<summary>
    ''Handles Form cell validation where the cell value must be a number
    ''</summary>
    ''<remarks></remarks>
    Private Sub ValidateNumber(ByVal sender As Object)
        ' An empty box is filled with 0 instead of being rejected, so callers can convert the text
        ' with CDbl right after this call.
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim myString As String = sender.Text
            Dim NUM = IsNumeric(myString)
            If Not NUM Then
                Throw New Exception("Enter a numeric value")
            End If
        End If
    End Sub
    Private Sub TXT_X_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_X.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' ValidateNumber runs first, so the CDbl below sees either a number or 0.
    ''' </summary>
    Private Sub TXT_X_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_X.Validating
        Try
            ValidateNumber(sender)
            Dim myNumber As Double = CDbl(sender.Text)
            Dim dataZ As Double = TXT_Z.Text
            ' The X range check applies only while the box is enabled. The limits are rounded to 2
            ' decimals in the message only, not in the comparison.
            If TXT_X.Enabled Then
                If myNumber < MyXmin Or myNumber > MyXmax Then Throw New Exception("X must be between " & Math.Round(MyXmin, 2) & " & " & Math.Round(MyXmax, 2))

            End If
        Catch ex As Exception
            ' Cancelling keeps focus in the box until the value passes; the ErrorProvider shows
            ' the exception text next to it.
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Z_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Z.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_Z_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Z.Validating
        Try
            ValidateNumber(sender)
            Dim myNumber As Double = CDbl(sender.Text)
            ' Same range rule as X, using the Z limits, and only while the box is enabled.
            If TXT_Z.Enabled Then
                If myNumber < MyZmin Or myNumber > MyZmax Then Throw New Exception("Zmust be between " & Math.Round(MyZmin, 2) & " & " & Math.Round(MyZmax, 2))
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_S_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Negative or non-numeric text is rejected outright. A small but valid spacing only triggers a
    ''' Yes/No suggestion, and the typed value stays if the user answers No.
    ''' </summary>
    Private Sub TXT_S_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            ValidatePositiveNumber(sender)
            Dim myNumber As Double = CDbl(sender.Text)
            ' The suggested minimum spacing depends on the unit system of the current design
            ' section: 5 in English units, 1.5 otherwise.
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = eUnitSystem.English Then
                If myNumber < 5 Then
                    Dim strMyMsg As String = "NOTE: Typical tieback spacing >= 5 ft " + vbCrLf
                    strMyMsg += "Do you want to use 5 ft?"
                    Dim myIndex As Integer = MsgBox(strMyMsg, MsgBoxStyle.YesNo)
                    If myIndex = vbYes Then
                        sender.Text = 5
                    End If
                End If
            Else
                If myNumber < 1.5 Then
                    Dim strMyMsg As String = "NOTE: Typical tieback spacing >= 1.5 m " + vbCrLf
                    strMyMsg += "Do you want to use 1.5?"
                    Dim myIndex As Integer = MsgBox(strMyMsg, MsgBoxStyle.YesNo)
                    If myIndex = vbYes Then
                        sender.Text = 1.5
                    End If
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Lfree_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Lexternal.Validated, TXT_Lfree.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Free length follows the spacing pattern, with a minimum suggestion of 5 ft or 1.5 m, and the
    ''' message and caption switch to Italian when LangNumber is 1.
    ''' </summary>
    Private Sub TXT_Lfree_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Lfree.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim myNumber As Double = CDbl(sender.Text)
            Dim strMyMsg, strCaption As String
            strCaption = MyProgName + ":  Warning"
            If LangNumber = 1 Then strCaption = MyProgName + ":  Avviso"
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = eUnitSystem.English Then
                If myNumber < 5 Then
                    strMyMsg = "NOTE: Typical pile free lengths >= 5 ft " + vbCrLf
                    strMyMsg += "Do you want to use 5 ft?"
                    If LangNumber = 1 Then
                        strMyMsg = "Normalmente la lunghezza del trefolo è >=5 ft." + vbCrLf
                        strMyMsg += "Si vuole impostare 5 ft ?"
                    End If
                    Dim myIndex As Integer = MsgBox(strMyMsg, MsgBoxStyle.YesNo, strCaption)
                    If myIndex = vbYes Then
                        ' myNumber is updated along with the text so the 0.1 floor below tests the
                        ' value actually kept.
                        sender.Text = 5
                        myNumber = 5
                    End If
                End If
            Else
                If myNumber < 1.5 Then
                    strMyMsg = "NOTE: Typicalfree lengths >= 1.5 m " + vbCrLf
                    strMyMsg += "Do you want to use 1.5 m?"
                    If LangNumber = 1 Then
                        strMyMsg = "Normalmente la lunghezza del trefolo è >= 1.5 m." + vbCrLf
                        strMyMsg += "Si vuole impostare 1.5 m ?"
                    End If
                    Dim myIndex As Integer = MsgBox(strMyMsg, MsgBoxStyle.YesNo, strCaption)
                    If myIndex = vbYes Then
                        sender.Text = 1.5
                        myNumber = 1.5
                    End If
                End If
            End If
            ' Final floor: a value below 0.1 that the user did not replace becomes 0.1. For
            ' example, metric 0.05 answered No is raised to 0.1, while 1.0 answered No stays 1.0.
            If myNumber < 0.1 Then sender.text = 0.1
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the free-length check, applied to the external casing length.
    ''' </summary>
    Private Sub TXT_Lexternal_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Lexternal.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim myNumber As Double = CDbl(sender.Text)
            Dim strMyMsg, strCaption As String
            strCaption = MyProgName + ":  Warning"
            If LangNumber = 1 Then strCaption = MyProgName + ":  Avviso"
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = eUnitSystem.English Then
                If myNumber < 5 Then
                    strMyMsg = "NOTE: Typical external casing lengths >= 5 ft " + vbCrLf
                    strMyMsg += "Do you want to use 5 ft?"
                    If LangNumber = 1 Then
                        strMyMsg = "Normalmente la lunghezza è >=5 ft." + vbCrLf
                        strMyMsg += "Si vuole impostare 5 ft ?"
                    End If
                    Dim myIndex As Integer = MsgBox(strMyMsg, MsgBoxStyle.YesNo, strCaption)
                    If myIndex = vbYes Then
                        sender.Text = 5
                        myNumber = 5
                    End If
                End If
            Else
                If myNumber < 1.5 Then
                    strMyMsg = "NOTE: Typical external casing lengths >= 1.5 m " + vbCrLf
                    strMyMsg += "Do you want to use 1.5 m?"
                    If LangNumber = 1 Then
                        strMyMsg = "Normalmente la lunghezza è >= 1.5 m." + vbCrLf
                        strMyMsg += "Si vuole impostare 1.5 m ?"
                    End If
                    Dim myIndex As Integer = MsgBox(strMyMsg, MsgBoxStyle.YesNo, strCaption)
                    If myIndex = vbYes Then
                        sender.Text = 1.5
                        myNumber = 1.5
                    End If
                End If
            End If
            If myNumber < 0.1 Then sender.text = 0.1
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Lfix_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Lfix.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_Lfix_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Lfix.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim myNumber As Double = CDbl(sender.Text)
            Dim strMyMsg, strCaption As String
            strCaption = MyProgName + ":  Warning"
            If LangNumber = 1 Then strCaption = MyProgName + ":  Avviso"

            ' A SelectedIndex of -1, meaning nothing is selected, is clamped to 0, so the first
            ' helical anchor's minimum fixed length is used. The minimum is rounded to 2 decimals.
            Dim MinFixedLength As Double = Math.Round(Project3D.HelicalAnchors(Math.Max(CBX_Index.SelectedIndex, 0)).Return_MinFixedLength(), 2)
            If myNumber < MinFixedLength Then
                strMyMsg = "For the current helical section the minimum length is >= " & MinFixedLength & " " & Project3D.GeneralInfo.UnitL & vbCrLf
                If LangNumber = 1 Then strMyMsg = "Normalmente la lunghezza del bulbo è >= " & MinFixedLength & " " & Project3D.GeneralInfo.UnitL & vbCrLf

                Dim myIndex As Integer = MsgBox(strMyMsg, MsgBoxStyle.YesNo)
                TXT_Lfix.Text = MinFixedLength
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The offset may not exceed the fixed length plus the free length; both boxes must already
    ''' hold numbers or CDbl throws and the offset is rejected.
    ''' </summary>
    Private Sub TXT_ShaftGroutOffset_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            ValidatePositiveNumber(sender)
            Dim myNumber As Double = CDbl(sender.Text)
            Dim strMyMsg, strCaption As String
            strCaption = MyProgName + ":  Warning"
            If LangNumber = 1 Then strCaption = MyProgName + ":  Avviso"
            Dim MaxOffset As Double = CDbl(TXT_Lfix.Text)
            MaxOffset += CDbl(TXT_Lfree.Text)
            ' For example, a fixed length of 3.456 plus a free length of 2.0 gives 5.456, which
            ' rounds to 5.46; an entered offset of 6 is then replaced by 5.46.
            Dim DX As Double = Math.Round(MaxOffset, 2)
            If myNumber > DX Then
                strMyMsg = "For the current helical section the maximum offset is >= " & DX & " " & Project3D.GeneralInfo.UnitL & vbCrLf
                If LangNumber = 1 Then strMyMsg = "Normalmente la lunghezza del bulbo è >= " & DX & " " & Project3D.GeneralInfo.UnitL & vbCrLf

                Dim myIndex As Integer = MsgBox(strMyMsg, MsgBoxStyle.YesNo)
                TXT_ShaftGrout_Offset.Text = DX
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_K_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Empty text becomes 0 through ValidateNumber, and 0 passes; only negative values raise the
    ''' error.
    ''' </summary>
    Private Sub TXT_K_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            ValidateNumber(sender)
            Dim myNumber As Double = CDbl(sender.Text)
            If myNumber < 0 Then
                Throw New Exception("0 or positive number required.")
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

End Class
End Namespace
