' Lets the user review and edit imported CPT logs and turn them into borings in the shared
' Project3D model. The list LST_CPT holds the log names in the same order as MyCPT, so a list
' index is used directly as a MyCPT index by selection, Nkt editing and deletion. Selecting a log
' fills the text boxes and the two grids through UpdateCPTform and UpdateGrids, and GetCPTform
' reads the same fields and grid columns back into a log. The export buttons either build one
' boring per log or hand all logs to the profiler at once, and OK or Cancel only hide the form,
' with GetvaluesB set on OK.
Namespace DEEPEX2014
Partial Public Class FRM_CPT
    Inherits System.Windows.Forms.Form

    Private Sub TXTtestDepth_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_TestDepth.Validating
        ' Any exception raised by ValidateNumber or by the sign check below lands in the outer
        ' Catch, which cancels the focus change and shows the message beside the box.
        Try
            ValidateNumber(sender)
            Dim value As Double
            ' A failed text-to-Double conversion is caught here and leaves value at 0. The sign
            ' check then passes, so the conversion error stays shown. For example, "abc" shows the
            ' conversion message, while "-2" converts and then fails the check with "Value must be
            ' 0 or greater".
            Try
                value = (sender.text)
            Catch ex As Exception
                e.Cancel = True
                Me.ErrorProvider1.SetError(sender, ex.Message)
            End Try
            ' Zero is accepted; only negative depths are rejected.
            If value < 0 Then : Throw New System.Exception("Value must be 0 or greater") : End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only after validation succeeded, so the error marker is cleared and the text is known
    ''' to convert. The new Nkt is written straight into the selected log.
    ''' </summary>
    Private Sub TXTNkt_Validated(sender As Object, e As EventArgs) Handles TXT_Nkt.Validated
        ErrorProvider1.SetError(sender, "")
        Dim i As Integer
        Dim TXT As String = (sender.text)

        i = Me.LST_CPT.SelectedIndex
        ' With nothing selected (index -1) there is no log to update, and the edited text is not
        ' stored anywhere.
        If i < 0 Then Exit Sub

        Me.MyCPT(i).nKT = CDbl(sender.Text)


    End Sub
    ''' <summary>
    ''' Same two-level check as the test depth box: conversion errors are caught in the inner block,
    ''' and negative values are rejected through the outer block.
    ''' </summary>
    Private Sub TXT_Nkt_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Nkt.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double
            Try
                value = (sender.text)
            Catch ex As Exception
                e.Cancel = True
                Me.ErrorProvider1.SetError(sender, ex.Message)
            End Try
            If value < 0 Then : Throw New System.Exception("Value must be 0 or greater") : End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Both depth labels and the three L labels all take the project's length unit.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal MyI As MODprojectInfo.ProjectInformation)
        Dim SoilUnitS As String = MyI.UnitD
        Dim BruteUnitD As String = MyI.UnitD

        Me.LAB_WD.Text = MyI.UnitL
        Me.LAB_TD.Text = MyI.UnitL

        Me.LAB_L3.Text = MyI.UnitL
        Me.LAB_L4.Text = MyI.UnitL
        Me.LAB_L5.Text = MyI.UnitL

    End Sub

    ''' <summary>
    ''' Rebuilds the list from the given logs in index order, which keeps list item i matched to log
    ''' i. ListIsUpdating is True only while the items are cleared and re-added.
    ''' </summary>
    Private Sub UpdateCPTList(ByRef MyCPT1 As List(Of MOD_ImportCPT.CPTlog))
        Me.ListIsUpdating = True
        Dim n As Integer = MyCPT1.Count()
        Me.LST_CPT.Items.Clear()
        Dim i As Integer
        For i = 0 To n - 1
            Me.LST_CPT.Items.Add(MyCPT1(i).Name)
        Next
        Me.ListIsUpdating = False
    End Sub
    ''' <summary>
    ''' Numbers are assigned to the text boxes through implicit conversion to String, using the
    ''' current culture's number format.
    ''' </summary>
    Private Sub UpdateCPTform(ByVal MyC As MOD_ImportCPT.CPTlog)
        Me.TXT_NofSamples.Text = (MyC.Number_of_Samples)
        Me.TXT_WaterDepth.Text = (MyC.WaterDepth)
        Me.TXT_TestDepth.Text = (MyC.Test_Depth)
        Me.TXT_Nkt.Text = (MyC.nKT)
        Me.TXT_Z.Text = (MyC.z)
        Me.TXT_X.Text = (MyC.x)
        Me.TXT_Y.Text = (MyC.y)

        Try
            ' An empty name is replaced by a single space, both in the log and in the box;
            ' GetCPTform applies the same rule when reading the name back.
            If MyC.Name = "" Then : MyC.Name = " " : End If
            Me.TXT_Name.Text = MyC.Name
        Catch ex As Exception

        End Try
        ' A failure while building the grid rows is swallowed, so the scalar fields above still
        ' show even if the sample table cannot be drawn.
        Try
            Call Me.UpdateGrids(MyC)
        Catch ex As Exception

        End Try

    End Sub
    Private Sub UpdateGrids(ByRef MyC As MOD_ImportCPT.CPTlog)
        Dim chb2B As Boolean = False : If Me.CHB2.Checked = True Then chb2B = True
        Me.DGR.Rows.Clear() : Me.DGV_Gen.Rows.Clear()

        ' GetUpperBound(0) is the last index, not the count. With 3 samples it returns 2 and the
        ' loop adds rows 0, 1 and 2; with an empty array it returns -1 and no rows are added.
        Dim nsamples As Integer = MyC.Samples.GetUpperBound(0)
        Dim tempvalues(0 To 29, 0 To nsamples) As String
        ' The 30 slots match the DGR columns 0 to 29 that GetCPTform reads back, and the 12 slots
        ' are one DGV_Gen row. Both buffers are refilled for each sample before its row is added.
        Dim displayvalues(0 To 29) As String
        Dim displayvalues2(0 To 11) As String
        Dim i As Integer
        For i = 0 To nsamples
            Call MyC.CreateCPTTableSample(displayvalues, i, False, Project3D.GeneralInfo)
            DGR.Rows.Add(displayvalues)
            Call MyC.CreateCPTTableRawDataRow(displayvalues2, i, True, Project3D.GeneralInfo)
            Me.DGV_Gen.Rows.Add(displayvalues2)
        Next
    End Sub

    ''' <summary>
    ''' Reads the edited form back into the log. CDbl and CInt throw on non-numeric text, and
    ''' nothing here catches that, so the caller receives the error. The log may then be left partly
    ''' updated.
    ''' </summary>
    Private Sub GetCPTform(ByRef MyC As MOD_ImportCPT.CPTlog)
        Dim name As String
        If TXT_Name.Text = "" Then : name = " " : Else : name = TXT_Name.Text : End If

        MyC.Name = name
        Me.TXT_Name.Text = (MyC.Name)

        MyC.WaterDepth = CDbl(Me.TXT_WaterDepth.Text)
        MyC.Test_Depth = CDbl(Me.TXT_TestDepth.Text)
        MyC.z = CDbl(Me.TXT_Z.Text)
        MyC.x = CDbl(Me.TXT_X.Text)
        MyC.y = CDbl(Me.TXT_Y.Text)
        Dim i As Integer

        ' Grid row i is written to Samples(i), so the grid must have been filled from this same
        ' log by UpdateGrids. The column indices below must keep the order that
        ' CreateCPTTableSample writes; reordering the grid columns would put values into the wrong
        ' fields.
        For i = 0 To Me.DGR.Rows.Count() - 1
            MyC.Samples(i).StartDepth = CDbl(Me.DGR.Item(0, i).Value)
            MyC.Samples(i).EndDepth = CDbl(Me.DGR.Item(1, i).Value)
            MyC.Samples(i).Color = CInt(Me.DGR.Item(2, i).Value)
            MyC.Samples(i).MeanQt = Me.DGR.Item(3, i).Value
            MyC.Samples(i).MeanFriction = Me.DGR.Item(4, i).Value
            MyC.Samples(i).MeanPhi = Me.DGR.Item(5, i).Value
            MyC.Samples(i).MeanSu = Me.DGR.Item(6, i).Value
            MyC.Samples(i).MeanGamma = Me.DGR.Item(7, i).Value
            MyC.Samples(i).MeanOCR = Me.DGR.Item(8, i).Value
            MyC.Samples(i).MeanEs = Me.DGR.Item(9, i).Value
            MyC.Samples(i).MeanDr = Me.DGR.Item(10, i).Value
            MyC.Samples(i).MeanN60 = Me.DGR.Item(11, i).Value
            MyC.Samples(i).MeanIc = Me.DGR.Item(12, i).Value
            MyC.Samples(i).MeanG0 = Me.DGR.Item(13, i).Value
            MyC.Samples(i).MeanKsbt = Me.DGR.Item(14, i).Value
            MyC.Samples(i).MeanSuRatio = Me.DGR.Item(15, i).Value
            MyC.Samples(i).SBTnDescription = Me.DGR.Item(16, i).Value
            MyC.Samples(i).SBTn = CInt(Me.DGR.Item(17, i).Value)

            MyC.Samples(i).StdDevSu = Me.DGR.Item(18, i).Value
            MyC.Samples(i).StdDevPhi = Me.DGR.Item(19, i).Value
            MyC.Samples(i).StdDevDr = Me.DGR.Item(20, i).Value
            MyC.Samples(i).StdDevQt = Me.DGR.Item(21, i).Value
            MyC.Samples(i).StdDevOCR = Me.DGR.Item(22, i).Value
            MyC.Samples(i).StdDevN60 = Me.DGR.Item(23, i).Value
            MyC.Samples(i).StdDevM = Me.DGR.Item(24, i).Value
            MyC.Samples(i).StdDevKsbt = Me.DGR.Item(25, i).Value
            MyC.Samples(i).StdDevGamma = Me.DGR.Item(26, i).Value
            MyC.Samples(i).StdDevFriction = Me.DGR.Item(27, i).Value
            MyC.Samples(i).StdDevG0 = Me.DGR.Item(28, i).Value
            MyC.Samples(i).StdDevSuRatio = Me.DGR.Item(29, i).Value
        Next

    End Sub

    Private Sub LST_CPT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LST_CPT.SelectedIndexChanged
        Try
            ' SelectedIndex is -1 when the list has no selection, including after the last item is
            ' deleted.
            Dim boringindex As Integer = Me.LST_CPT.SelectedIndex
            If boringindex < 0 Then
                Me.BTN_DeleteCPT.Enabled = False
            Else
                Me.BTN_DeleteCPT.Enabled = True
                ' The delete button is enabled before the form is filled, and the Catch turns it
                ' off again if filling fails.
                Call Me.UpdateCPTform(MyCPT(boringindex))
            End If
        Catch ex As Exception
            Me.BTN_DeleteCPT.Enabled = False
        End Try

    End Sub

    ''' <summary>
    ''' Each call appends a unit suffix to the current header text, so the headers must still hold
    ''' their base text. A second call would give, for example, "Qt (MPa) (MPa)". Headers that are
    ''' assigned to themselves stay without units.
    ''' </summary>
    Private Sub ChangeGRDcptHeadersUnits(ByRef Myc As MOD_ImportCPT.CPTlog)
        ' Only the exact string "SI" selects metric labels; any other value, including an empty
        ' string, gets the foot-based labels.
        If Myc.Units = "SI" Then
            Me.LAB_TD.Text = "m" : Me.LAB_WD.Text = "m" : Me.Label1.Text = "m"
            Me.COL_StartDepth.HeaderText = Me.COL_StartDepth.HeaderText & " (m)"
            Me.COL_EndDepth.HeaderText = Me.COL_EndDepth.HeaderText & " (m)"

            Me.COL_Color.HeaderText = Me.COL_Color.HeaderText
            Me.COL_MeanQt.HeaderText = Me.COL_MeanQt.HeaderText & " (MPa)"
            Me.COL_MeanFriction.HeaderText = Me.COL_MeanFriction.HeaderText & " (KPa)"
            Me.COL_MeanPHI.HeaderText = Me.COL_MeanPHI.HeaderText & " (deg.)"
            Me.COL_MeanSu.HeaderText = Me.COL_MeanSu.HeaderText & " (KPa)"
            Me.COL_MeanGamma.HeaderText = Me.COL_MeanGamma.HeaderText & " (KN/m3)"
            Me.COL_MeanOCR.HeaderText = Me.COL_MeanOCR.HeaderText
            Me.COL_MeanEs.HeaderText = Me.COL_MeanEs.HeaderText & " (MPa)"
            Me.COL_MeanDr.HeaderText = Me.COL_MeanDr.HeaderText
            Me.COL_MeanN60.HeaderText = Me.COL_MeanN60.HeaderText
            Me.COL_MeanIc.HeaderText = Me.COL_MeanIc.HeaderText
            Me.COL_MeanG0.HeaderText = Me.COL_MeanG0.HeaderText
            Me.COL_MeanKsbt.HeaderText = Me.COL_MeanKsbt.HeaderText & " (m/s)"
            Me.COL_MeanSuRatio.HeaderText = Me.COL_MeanSuRatio.HeaderText
            Me.COL_meanM.HeaderText = Me.COL_meanM.HeaderText
            Me.COL_SBTnDescription.HeaderText = Me.COL_SBTnDescription.HeaderText
            Me.COL_SBTn.HeaderText = Me.COL_SBTn.HeaderText

            Me.COL_StdDevSu.HeaderText = Me.COL_StdDevSu.HeaderText & " (KPa)"
            Me.COL_StdDevPhi.HeaderText = Me.COL_StdDevPhi.HeaderText & " (deg.)"
            Me.COL_StdDevDR.HeaderText = Me.COL_StdDevDR.HeaderText
            Me.COL_StdDevQt.HeaderText = Me.COL_StdDevQt.HeaderText & " (MPa)"
            Me.COL_StdDevOCR.HeaderText = Me.COL_StdDevOCR.HeaderText
            Me.COL_StdDevN60.HeaderText = Me.COL_StdDevN60.HeaderText
            Me.COL_StdDevM.HeaderText = Me.COL_StdDevM.HeaderText
            Me.COL_StdDevKsbt.HeaderText = Me.COL_StdDevKsbt.HeaderText & " (m/s)"
            Me.COL_StdDevgamma.HeaderText = Me.COL_StdDevgamma.HeaderText & " (KN/m3)"
            Me.COL_StdDevFriction.HeaderText = Me.COL_StdDevFriction.HeaderText & " (KPa)"
            Me.COL_StdDevG0.HeaderText = Me.COL_StdDevG0.HeaderText
            Me.COL_StdDevSuRatio.HeaderText = Me.COL_StdDevSuRatio.HeaderText

            Me.COL_stdDevEs.HeaderText = Me.COL_stdDevEs.HeaderText & " (MPa)"

        Else
            Me.LAB_TD.Text = "ft" : Me.LAB_WD.Text = "ft" : Me.Label1.Text = "ft"
            Me.COL_StartDepth.HeaderText = Me.COL_StartDepth.HeaderText & " (ft)"
            Me.COL_EndDepth.HeaderText = Me.COL_EndDepth.HeaderText & " (ft)"

            Me.COL_Color.HeaderText = Me.COL_Color.HeaderText
            Me.COL_MeanQt.HeaderText = Me.COL_MeanQt.HeaderText & " (tsf)"
            Me.COL_MeanFriction.HeaderText = Me.COL_MeanFriction.HeaderText & " (tsf)"
            Me.COL_MeanPHI.HeaderText = Me.COL_MeanPHI.HeaderText & " (deg.)"
            Me.COL_MeanSu.HeaderText = Me.COL_MeanSu.HeaderText & " (tsf)"
            Me.COL_MeanGamma.HeaderText = Me.COL_MeanGamma.HeaderText & " (pcf)"
            Me.COL_MeanOCR.HeaderText = Me.COL_MeanOCR.HeaderText
            Me.COL_MeanEs.HeaderText = Me.COL_MeanEs.HeaderText & " (tsf)"
            Me.COL_MeanDr.HeaderText = Me.COL_MeanDr.HeaderText
            Me.COL_MeanN60.HeaderText = Me.COL_MeanN60.HeaderText
            Me.COL_MeanIc.HeaderText = Me.COL_MeanIc.HeaderText
            Me.COL_MeanG0.HeaderText = Me.COL_MeanG0.HeaderText
            Me.COL_MeanKsbt.HeaderText = Me.COL_MeanKsbt.HeaderText & " (ft/s)"
            Me.COL_MeanSuRatio.HeaderText = Me.COL_MeanSuRatio.HeaderText
            Me.COL_meanM.HeaderText = Me.COL_meanM.HeaderText
            Me.COL_SBTnDescription.HeaderText = Me.COL_SBTnDescription.HeaderText
            Me.COL_SBTn.HeaderText = Me.COL_SBTn.HeaderText

            Me.COL_StdDevSu.HeaderText = Me.COL_StdDevSu.HeaderText & " (tsf)"
            Me.COL_StdDevPhi.HeaderText = Me.COL_StdDevPhi.HeaderText & " (deg.)"
            Me.COL_StdDevDR.HeaderText = Me.COL_StdDevDR.HeaderText
            Me.COL_StdDevQt.HeaderText = Me.COL_StdDevQt.HeaderText & " (tsf)"
            Me.COL_StdDevOCR.HeaderText = Me.COL_StdDevOCR.HeaderText
            Me.COL_StdDevN60.HeaderText = Me.COL_StdDevN60.HeaderText
            Me.COL_StdDevM.HeaderText = Me.COL_StdDevM.HeaderText
            Me.COL_StdDevKsbt.HeaderText = Me.COL_StdDevKsbt.HeaderText & " (ft/s)"
            Me.COL_StdDevgamma.HeaderText = Me.COL_StdDevgamma.HeaderText & " (pcf)"
            Me.COL_StdDevFriction.HeaderText = Me.COL_StdDevFriction.HeaderText & " (tsf)"
            Me.COL_StdDevG0.HeaderText = Me.COL_StdDevG0.HeaderText
            Me.COL_StdDevSuRatio.HeaderText = Me.COL_StdDevSuRatio.HeaderText

            Me.COL_stdDevEs.HeaderText = Me.COL_stdDevEs.HeaderText & " (tsf)"
        End If
    End Sub
    ''' <summary>
    ''' Builds the unit suffixes from the project's unit strings instead of a fixed SI or imperial
    ''' pair. For example, with UnitL "m" the Ksbt headers end in "(m/s)". The same append-once rule
    ''' as the other overload applies.
    ''' </summary>
    Private Sub ChangeGRDcptHeadersUnits(ByRef MyI As MODprojectInfo.ProjectInformation)
        Me.LAB_TD.Text = MyI.UnitL : Me.LAB_WD.Text = MyI.UnitL : Me.Label1.Text = MyI.UnitL
        Me.COL_StartDepth.HeaderText = Me.COL_StartDepth.HeaderText & " (" & MyI.UnitL & ")"
        Me.COL_EndDepth.HeaderText = Me.COL_EndDepth.HeaderText & " (" & MyI.UnitL & ")"

        Me.COL_Color.HeaderText = Me.COL_Color.HeaderText
        Me.COL_MeanQt.HeaderText = Me.COL_MeanQt.HeaderText & " (" & MyI.UnitS & ")"
        Me.COL_MeanFriction.HeaderText = Me.COL_MeanFriction.HeaderText & " (" & MyI.UnitS & ")"
        Me.COL_MeanPHI.HeaderText = Me.COL_MeanPHI.HeaderText & " (deg.)"
        Me.COL_MeanSu.HeaderText = Me.COL_MeanSu.HeaderText & " (" & MyI.UnitS & ")"
        Me.COL_MeanGamma.HeaderText = Me.COL_MeanGamma.HeaderText & " (" & MyI.UnitgMat & ")"
        Me.COL_MeanOCR.HeaderText = Me.COL_MeanOCR.HeaderText
        Me.COL_MeanEs.HeaderText = Me.COL_MeanEs.HeaderText & " (" & MyI.UnitS & ")"
        Me.COL_MeanDr.HeaderText = Me.COL_MeanDr.HeaderText
        Me.COL_MeanN60.HeaderText = Me.COL_MeanN60.HeaderText
        Me.COL_MeanIc.HeaderText = Me.COL_MeanIc.HeaderText
        Me.COL_MeanG0.HeaderText = Me.COL_MeanG0.HeaderText
        Me.COL_MeanKsbt.HeaderText = Me.COL_MeanKsbt.HeaderText & " (" & MyI.UnitL & "/s)"
        Me.COL_MeanSuRatio.HeaderText = Me.COL_MeanSuRatio.HeaderText
        Me.COL_meanM.HeaderText = Me.COL_meanM.HeaderText
        Me.COL_SBTnDescription.HeaderText = Me.COL_SBTnDescription.HeaderText
        Me.COL_SBTn.HeaderText = Me.COL_SBTn.HeaderText

        Me.COL_StdDevSu.HeaderText = Me.COL_StdDevSu.HeaderText & " (" & MyI.UnitS & ")"
        Me.COL_StdDevPhi.HeaderText = Me.COL_StdDevPhi.HeaderText & " (deg.)"
        Me.COL_StdDevDR.HeaderText = Me.COL_StdDevDR.HeaderText
        Me.COL_StdDevQt.HeaderText = Me.COL_StdDevQt.HeaderText & " (" & MyI.UnitS & ")"
        Me.COL_StdDevOCR.HeaderText = Me.COL_StdDevOCR.HeaderText
        Me.COL_StdDevN60.HeaderText = Me.COL_StdDevN60.HeaderText
        Me.COL_StdDevM.HeaderText = Me.COL_StdDevM.HeaderText
        Me.COL_StdDevKsbt.HeaderText = Me.COL_StdDevKsbt.HeaderText & " (" & MyI.UnitL & "/s)"
        Me.COL_StdDevgamma.HeaderText = Me.COL_StdDevgamma.HeaderText & " (" & MyI.UnitDS & ")"
        Me.COL_StdDevFriction.HeaderText = Me.COL_StdDevFriction.HeaderText & " (" & MyI.UnitS & ")"
        Me.COL_StdDevG0.HeaderText = Me.COL_StdDevG0.HeaderText
        Me.COL_StdDevSuRatio.HeaderText = Me.COL_StdDevSuRatio.HeaderText

        Me.COL_stdDevEs.HeaderText = Me.COL_stdDevEs.HeaderText & " (" & MyI.UnitS & ")"

    End Sub

    ''' <summary>
    ''' Hiding rather than closing keeps the form and its MyCPT list alive. GetvaluesB is not set
    ''' here, so the caller can tell a cancel from an OK.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        ' The flag is set before hiding so that it is already True when control returns to the
        ' code that showed the form.
        Me.GetvaluesB = True : Me.Hide()
    End Sub
    ''' <summary>
    ''' True only while UpdateCPTList is clearing and re-adding the list items.
    ''' </summary>
    Private ListIsUpdating As Boolean
    Private Sub BTN_DeleteCPT_Click(sender As Object, e As EventArgs) Handles BTN_DeleteCPT.Click
        Try
            Dim i As Integer = LST_CPT.SelectedIndex
            ' The log and the list item are removed at the same index, which keeps the
            ' list-to-MyCPT mapping intact. With no selection, i is -1, RemoveAt throws, and the
            ' empty Catch ignores it.
            MyCPT.RemoveAt(i) : DGR.Rows.Clear() : LST_CPT.Items.RemoveAt(i)
            ' Selects the item that moved into the deleted slot, or the new last item. For
            ' example, deleting index 2 of 3 selects Min(2, 1) = 1. Deleting the only item gives
            ' Min(0, -1) = -1, and the resulting SelectedIndexChanged disables the delete button.
            LST_CPT.SelectedIndex = Math.Min(i, LST_CPT.Items.Count - 1)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Both export buttons share this handler. The sender's Name decides whether the soils are
    ''' built from averages or from the minus-standard-deviation variant, through checkvalueB.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles BTN_Export_ToSoils_Average.Click, BTN_Export_To_SoilsMinusSTD.Click
        Dim checkvalueB As Boolean

        If Me.CHK_Export_ALL.Checked = True Then
            Dim chb2B As Boolean = False : If Me.CHB2.Checked = True Then chb2B = True
            Dim count As Double
            Try
                count = CDbl(sender.tag)
            Catch ex As Exception
                count = 0
            End Try
            checkvalueB = False
            If sender.name = Me.BTN_Export_To_SoilsMinusSTD.Name Then checkvalueB = True

            Dim boringindex As Integer
            ' The template boring comes from the current design section, and the water value is
            ' always read from design section 0's first water entry.
            boringindex = Project3D.DesignSections(nDesignSection).BoringIndex
            Dim water As Double = Project3D.DesignSections(0).Water(0).g

            If Me.CHK_MergeAll.Checked = False Then
                For Each Boring As MOD_ImportCPT.CPTlog In Me.MyCPT
                    Dim MYCPTPROFILER As New MOD_CPTprofiler.CPTprofiler
                    ' A non-numeric range text makes CDbl throw here, and nothing in this handler
                    ' catches it.
                    MYCPTPROFILER.RANGE_PERCENT = CDbl(Me.TXT_RANGE_PERCENT.Text)

                    ' Each new boring is copied from Project3D.Borings(boringindex), the design
                    ' section's boring, for every log.
                    Dim Myboring As New MOD_BoringClass.Boring(False, False) : Call Project3D.Borings(boringindex).CopyTo(Myboring, False, True)
                    MYCPTPROFILER.SetSoilTypesAndBoring(Boring.z, Project3D.Soils, Boring, Myboring, water, Project3D.GeneralInfo, False, checkvalueB)

                    ' The name uses the count after the add. With 4 existing borings, the new one
                    ' is the fifth and is named "B-5".
                    Project3D.Borings.Add(Myboring) : Project3D.Borings(Project3D.Borings.Count - 1).Name = "B-" & Project3D.Borings.Count
                Next

            Else
                ' The merged path passes fixed profiler settings rather than the range text box,
                ' and lets the profiler add to Project3D.Borings and update the design sections
                ' itself.
                Dim MYCPTPROFILER As New MOD_CPTprofiler.CPTprofiler
                Dim CPTRangepercent = 0.1
                Dim CPTMaxSoildepth As Double = 1
                Dim CPTMinSamplingdepth As Double = 0.05
                Dim CPTMaxDepth As Double = -1
                MYCPTPROFILER.SetSoilsAndBoringsMultCPTS(Me.MyCPT, Project3D.Soils, Project3D.Borings, CPTRangepercent, CPTMaxSoildepth, CPTMinSamplingdepth, Project3D.DesignSections, Project3D)
            End If

            ' The message is shown after either branch completes, whether one boring per log was
            ' created or all logs were merged.
            MsgBox("Borings imported", MsgBoxStyle.OkOnly, "Geobase: CPT interpretation complete")

        Else

            ' Without Export all checked, the sender is passed on so that ExportSingleCPTlog can
            ' tell which button was pressed.
            ExportSingleCPTlog(sender)
        End If
        ' Runs after both the all-logs and the single-log export, so the soil tags are refreshed
        ' whichever path was taken.
        MODsoils.Soil.SetEmptyTags(Project3D.Soils)

    End Sub


End Class
End Namespace
