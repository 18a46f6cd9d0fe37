' Edits one footing of the 3D project in a modal dialog and writes the edited values back to that
' footing. The main constructor copies the footing into tempFT, fills the controls through
' UpdateMyForm and blocks in ShowDialog. While the dialog is open, each Validating handler keeps
' focus in a box whose text is rejected, and the pile grid edits only the tempFT copy. OK sets
' GetVals and hides the form, which ends ShowDialog, and the constructor then calls GetMyForm.
' GetMyForm writes per-stage values over the stage range chosen by the radio buttons and replaces
' the footing's piles with copies of tempFT's piles.
Namespace DEEPEX2014
Public Class FRM_Footing_OLD

    ''' <summary>
    ''' Set only when iMode is 0. GetMyForm then writes a non-surface footing's depth to every stage
    ''' instead of only the chosen stage range.
    ''' </summary>
    Public NewFoot As Boolean = False
    Public nF1 As Integer
    ''' <summary>
    ''' MyXmin and MyXmax hold the design section's left and right limits, taken from ProjectInfo
    ''' when the main constructor runs.
    ''' </summary>
    Dim MyXmin, MyXmax, MyZmin, MyZmax As Double
    Dim xINIT, yINIT, pINIT As Double
    ''' <summary>
    ''' Working copy of the footing that receives all pile-grid edits. Cancel skips GetMyForm, so
    ''' none of the pile changes reach the real footing.
    ''' </summary>
    Dim tempFT As New Footing(False)
    ''' <summary>
    ''' Set only by OK. The constructor checks it after ShowDialog returns to decide whether the
    ''' form values are written back.
    ''' </summary>
    Dim GetVals As Boolean = False
    Dim nSectionCur As Integer
    Dim nStages As Integer
    ''' <summary>
    ''' Row index captured in UserDeletingRow, while the row is still in the grid. UserDeletedRow
    ''' uses it to remove the matching pile from tempFT.
    ''' </summary>
    Dim nPileRowDeleting As Integer

    ''' <summary>
    ''' Builds and localises the controls, then records the form into the given XML node. It loads
    ''' no footing and shows no dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)


        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>
    ''' Edits footing nF of Project3D.Footings at stage MyN; the dialog runs modally inside the
    ''' constructor. iMode 0 marks the footing as newly added, so Dispose removes it unless OK was
    ''' pressed. OptGetFrom3DProject lets GetMyForm take the stage from the 3D project. nBldg, ni and
    ''' nj are not read here.
    ''' </summary>
    Public Sub New(ByVal iMode As Integer, ByVal nF As Integer, ByVal nU As Integer, ByVal MyN As Integer, ByVal InputIsBuilding As Boolean, ByVal nBldg As Integer, ByVal ni As Integer, ByVal nj As Integer, ByVal nSectionCur1 As Integer, ByVal OptGetFrom3DProject As Boolean)
        InitializeComponent()
        InitFormLocale()
        ' Must be set first, because every DesignSections lookup below and in the handlers goes
        ' through nSectionCur.
        nSectionCur = nSectionCur1
        ' nStages is the upper bound for the stage validators and for the stage loops in
        ' GetMyForm.
        nStages = Project3D.DesignSections(nSectionCur).Nstages
        If iMode = 0 Then NewFoot = True : nF1 = nF
        MyXmin = Project3D.DesignSections(nSectionCur).ProjectInfo.Left
        MyXmax = Project3D.DesignSections(nSectionCur).ProjectInfo.Right
        UpdateMyUnits(nU)
        Project3D.Footings.Item(nF).Copy(tempFT, True, False)
        UpdateMyForm(Project3D.Footings.Item(nF), MyN, Project3D)
        ' The constructor blocks here. OK and Cancel only hide the form, and hiding ends the modal
        ' loop so execution resumes on the next line.
        ShowDialog()
        If GetVals Then GetMyForm(Project3D.Footings.Item(nF), MyN, Project3D, OptGetFrom3DProject)
    End Sub

#Region "Validation Routines"
    ''' <summary>
    ''' Failures are thrown as exceptions whose message the calling Validating handler shows in
    ''' ErrorProvider1. Unlike ValidateNumber, an empty box is rejected rather than filled in.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        'raises exceptions if number is not valid

        If sender.Text.Length = 0 Then Throw New Exception("This is a required field")

        Dim aString As String
        Dim IsANumber As Boolean
        Dim aD As Long

        aString = sender.Text
        IsANumber = IsNumeric(aString)

        If Not IsANumber Then Throw New Exception("Enter a numeric value")
        If IsANumber Then
            ' The text is assigned to a Long, so the sign test runs on the rounded whole number.
            aD = sender.Text
            If aD < 0 Then Throw New Exception("Enter a positive value")
        End If
    End Sub

    ''' <summary>
    ''' An empty box is filled with "0" and accepted, and negative numbers pass. Only non-numeric
    ''' text throws.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)

        'raises exceptions if number is not valid
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim aString As String
            Dim IsANumber As Boolean
            aString = sender.Text
            IsANumber = IsNumeric(aString)
            If Not IsANumber Then Throw New Exception("Enter a numeric value")
        End If
    End Sub

    ''' <summary>
    ''' Validated fires only when Validating was not cancelled, so clearing the error here removes
    ''' any earlier message. The other Validated handlers follow the same pattern.
    ''' </summary>
    Private Sub TXT_X_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_X.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_X_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_X.Validating

        Dim newXFT As Double
        Try
            ValidateNumber(sender)
            newXFT = sender.Text
            If TXT_X.Enabled Then
                If newXFT < MyXmin Or newXFT > MyXmax Then
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Y_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Y.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_Y_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Y.Validating
        Dim newYFT As Double
        Try
            ValidateNumber(sender)
            newYFT = sender.Text
            newYFT = newYFT
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Z_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Z.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_Z_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Z.Validating
        Dim newZFT As Double
        Try
            ValidateNumber(sender)
            newZFT = sender.Text
            If TXT_Z.Enabled Then
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Pr1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pr1.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Checks the "from" stage of the From/To range. Assigning the text to an Integer rounds it,
    ''' and writing it back shows the whole number, e.g. "2.6" becomes "3".
    ''' </summary>
    Private Sub TXT_Pr1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr1.Validating
        Dim newST, Smax, Smin As Integer
        Dim msg As String
        Try
            ValidatePositiveNumber(sender)
            newST = sender.Text
            sender.Text = newST

            ' If the "to" box holds no number, CInt throws and the message is shown on this box.
            ' Example: "to" = 5 and nStages = 8 give Smax = 5, so entering 6 reports "between 0
            ' and 5".
            Smax = CInt(TXT_Pr2.Text)
            ' The upper bound is the smaller of the "to" stage and the stage count, so "From" cannot
            ' exceed the current "to" value.
            Smax = Math.Min(Smax, nStages)
            Smin = 0
            If newST < Smin Or newST > Smax Then
                msg = "Enter a stage between " & Smin & " and " & Smax
                Throw New Exception(msg)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Pr2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pr2.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Checks the "to" stage, bounded below by the current "from" value (never below 0) and above
    ''' by nStages. Example: "from" = 3 and nStages = 8, so entering 2 is rejected.
    ''' </summary>
    Private Sub TXT_Pr2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr2.Validating
        Dim newST, Smax, Smin As Integer
        Dim msg As String
        Try
            ValidatePositiveNumber(sender)
            newST = sender.Text
            sender.Text = newST

            Smax = nStages
            Smin = CInt(TXT_Pr1.Text)
            Smin = Math.Max(0, Smin)
            If newST < Smin Or newST > Smax Then
                msg = "Enter a stage between " & Smin & " and " & Smax
                Throw New Exception(msg)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    Private Sub TXT_P_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_P.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_P_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_P.Validating
        Dim newP As Double
        Try
            ValidateNumber(sender)
            newP = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Bx_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Bx.Validated, TXT_By.Validated, TXT_L.Validated, TXT_T.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Shared by Bx, By, L and T: each must be non-empty, numeric and not negative.
    ''' </summary>
    Private Sub TXT_Bx_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Bx.Validating, TXT_By.Validating, TXT_L.Validating, TXT_T.Validating
        Dim aF As Double
        Try
            ValidatePositiveNumber(sender)
            aF = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Dx_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_DX.Validated, TXT_Dyw.Validated, TXT_DY.Validated

        ErrorProvider1.SetError(sender, "")
        Dim value As String = sender.text

    End Sub
    ''' <summary>
    ''' Shared by DX, DY and Dyw. The limits depend on the unit system: 1 gives 0.1 to 1 ft, any
    ''' other value gives 0.05 to 0.25 m. A value below the minimum must be replaced or it is
    ''' rejected. A value above the maximum is only a recommendation, so answering No keeps it.
    ''' </summary>
    Private Sub TXT_Dx_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_DX.Validating, TXT_Dyw.Validating, TXT_DY.Validating
        Dim newVal, minVal, maxVal As Double
        Dim msg As String, Units As String
        Dim Response As Integer
        Try
            ValidatePositiveNumber(sender)
            newVal = sender.Text
            With Project3D
                If .DesignSections(nSectionCur).ProjectInfo.UnitSystem = 1 Then
                    minVal = 0.1
                    maxVal = 1
                    Units = "ft"
                Else
                    minVal = 0.05
                    Units = "m"
                    maxVal = 0.25
                End If
            End With

            If newVal < minVal Then
                msg = "The minimum division increment must be greater than " & minVal & " " & Units
                msg = msg & "Do you want to use " & minVal & " " & Units & "?"
                Response = MsgBox(msg, MsgBoxStyle.YesNo, "DEEP Warning:")
                If Response = vbYes Then
                    ' The box text is replaced with the limit. Example: in metric, 0.02 answered
                    ' Yes becomes 0.05.
                    sender.text = minVal
                Else
                    Throw New Exception(msg)
                End If
            End If
            ' newVal still holds the typed number. Because minVal is below maxVal, at most one of
            ' the two prompts appears.
            If newVal > maxVal Then
                msg = "The recommended maximum division increment is " & maxVal & " " & Units
                msg = msg & "Do you want to use " & maxVal & " " & Units & "?"
                Response = MsgBox(msg, MsgBoxStyle.YesNo, MyProgName & ": Warning")
                If Response = vbYes Then
                    sender.Text = maxVal
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_nMin_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Nmin.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Minimum interval count: a whole number of at least 2, rounded and written back like the
    ''' stage boxes.
    ''' </summary>
    Private Sub TXT_nMin_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Nmin.Validating
        Dim newVal, minVal As Integer
        Dim msg As String
        Try
            ValidatePositiveNumber(sender)
            newVal = sender.Text
            sender.Text = newVal
            minVal = 2
            If newVal < minVal Then
                msg = "Please use min. number of intervals " & minVal
                Throw New Exception(msg)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_THETA_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Theta.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Angle in whole degrees within -90 to 90. Assigning to an Integer rounds the text, e.g.
    ''' "45.7" is shown as "46" before the range check.
    ''' </summary>
    Private Sub TXT_THETA_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Theta.Validating
        Dim newVal, minVal, maxVal As Integer
        Dim msg As String
        Try
            ValidateNumber(sender)
            newVal = sender.Text
            sender.Text = newVal
            minVal = -90
            maxVal = 90
            If newVal < minVal Or newVal > maxVal Then
                msg = "Please use angle between -90 and 90 degrees"
                Throw New Exception(msg)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' n is not read. Every length label and every force label takes the project's unit strings.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal n As Integer)
        Dim aStr, bStr As String

        aStr = Project3D.GeneralInfo.UnitL
        bStr = Project3D.GeneralInfo.UnitF

        LAB_L1.Text = aStr
        LAB_L2.Text = aStr
        LAB_L3.Text = aStr
        LAB_L4.Text = aStr
        LAB_L5.Text = aStr
        LAB_L6.Text = aStr
        LAB_L7.Text = aStr
        LAB_L8.Text = aStr
        LAB_L9.Text = aStr
        LAB_L10.Text = aStr

        LAB_F1.Text = bStr
        LAB_F2.Text = bStr
        LAB_F3.Text = bStr
    End Sub
    ''' <summary>
    ''' Stage-dependent values (z, P, Vx, Vy, IsActive, AverageLoad, TreatAsPointLoad) are read at
    ''' stage MyN. Geometry, name, angle and pile data are the same for all stages.
    ''' </summary>
    Private Sub UpdateMyForm(ByVal F As Footing, ByVal MyN As Integer, ByRef P3 As Project3D_Deep)
        'updates form from footing class objects
        Dim ex As Exception
        Try
            TXT_Name.Text = F.Name
        Catch ex
            TXT_Name.Text = " "
        End Try
        TXT_X.Text = F.x
        TXT_Y.Text = F.y
        TXT_Z.Text = F.z(MyN)
        TXT_P.Text = F.P(MyN)
        TXT_Fx.Text = F.Vx(MyN)
        TXT_Fy.Text = F.Vy(MyN)
        TXT_T.Text = F.T
        TXT_L.Text = F.L
        TXT_Bx.Text = F.Bx
        TXT_By.Text = F.By
        TXT_DX.Text = F.Dx
        TXT_DY.Text = F.Dy
        TXT_Dyw.Text = F.Dyw
        TXT_Nmin.Text = F.nMin
        CHK_Active.Checked = F.IsActive(MyN)
        ' Clamps a stored equation index that is past the list to the last item, e.g. a stored 5
        ' with three items selects index 2.
        CBX_ElasticityEQ.SelectedIndex = Math.Min(F.ElasticityEquation, CBX_ElasticityEQ.Items.Count - 1)
        TXT_PercentLatPileCap.Text = F.PileCapLatLoadSharePercent



        ' The enabled states are set alongside each checkbox so the boxes match the footing even
        ' where no CheckedChanged handler covers them.
        If F.IsSurface Then
            TXT_Z.Enabled = False
            CHK_Surface.Checked = True
        Else
            TXT_Z.Enabled = True
            CHK_Surface.Checked = False
        End If
        If F.AverageLoad(MyN) Then
            TXT_Dyw.Enabled = True
            CHK_Average_Load.Checked = True
        Else
            TXT_Dyw.Enabled = False
            CHK_Average_Load.Checked = False
        End If
        ' While the footing is treated as a point load, the division-increment and interval boxes
        ' are disabled. The CHK_Treat_As_PointLoad handler does not re-enable them; it only
        ' toggles the elasticity group.
        If F.TreatAsPointLoad(MyN) Then
            TXT_DX.Enabled = False
            TXT_DY.Enabled = False
            TXT_Nmin.Enabled = False
            CHK_Treat_As_PointLoad.Checked = True
        Else
            TXT_DX.Enabled = True
            TXT_DY.Enabled = True
            TXT_Nmin.Enabled = True
            CHK_Treat_As_PointLoad.Checked = False
        End If

        ' The "to" stage starts at the section's stage count, so the From/To range ends at the
        ' last stage by default.
        TXT_Pr2.Text = P3.DesignSections(nSectionCur).GetNumberOfStages
        TXT_Theta.Text = F.THETA
        CHK_PilesAreFixed.Checked = F.PilesAreFixed

        ' UpdatePileGrid takes the grid ByRef, so it is passed through a local and the same object
        ' is assigned back. Rows come from F's piles in the same order as the tempFT copy, so a
        ' row index addresses the matching tempFT pile.
        Dim DGP = DGV_PILES
        UpdatePileGrid(F, DGP)
        DGV_PILES = DGP

    End Sub

    ''' <summary>
    ''' A surface footing gets its depth computed in GetMyForm, so the depth box is disabled.
    ''' </summary>
    Private Sub CHK_Surface_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_Surface.CheckedChanged
        If CHK_Surface.Checked = True Then
            TXT_Z.Enabled = False
        Else
            TXT_Z.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The bitmap refresh and section reset run here, inside ShowDialog, before GetMyForm has
    ''' written the new values. Hiding the form ends the modal loop.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        GetVals = True

        With Project3D
            Call UpdateBitmapsNow(.DesignSections, True, 0)
            .ResetALLDesignSections()
        End With
        Me.Hide()

    End Sub

    ''' <summary>
    ''' GetVals stays False, so the constructor skips GetMyForm and the footing keeps its values.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Stage range: by default only stage nST. "All" gives 0 to nStages, and From/To gives the two
    ''' boxes. From/To is tested last, so it wins if both buttons are checked. Example: nST = 2 with
    ''' From/To 1 to 4 writes loads at stages 1, 2, 3 and 4.
    ''' </summary>
    Private Sub GetMyForm(ByRef F As Footing, ByVal nST As Integer, ByRef P3 As Project3D_Deep, ByVal OptGetFrom3DProject As Boolean)
        'ST = current  stage
        Dim i, S1, S2 As Integer
        S1 = nST
        S2 = nST

        If RB_PrestALL.Checked = True Then
            S1 = 0
            S2 = nStages
        End If
        If RB_PrestFromTo.Checked = True Then
            S1 = TXT_Pr1.Text
            S2 = TXT_Pr2.Text
        End If

        ' Geometry and position are written once, whatever stage range is chosen.
        F.Bx = TXT_Bx.Text
        F.By = TXT_By.Text
        F.L = TXT_L.Text
        F.Dx = TXT_DX.Text
        F.Dyw = TXT_Dyw.Text
        F.Dy = TXT_DY.Text
        F.Shape = 0
        F.T = TXT_T.Text
        F.x = TXT_X.Text
        F.y = TXT_Y.Text
        F.nMin = TXT_Nmin.Text

        F.PileCapLatLoadSharePercent = TXT_PercentLatPileCap.Text
        F.ElasticityEquation = CBX_ElasticityEQ.SelectedIndex
        If F.ElasticityEquation = 2 Then F.ElasticityEquation = 1 'because in UI, boussinesq is option 1, terzaghi is 2


        ' Loads and load options are copied to each stage in the range, and both moments are reset
        ' to zero there.
        For i = S1 To S2
            F.P(i) = TXT_P.Text
            F.Vx(i) = TXT_Fx.Text
            F.Vy(i) = TXT_Fy.Text
            F.Mx(i) = 0
            F.Myy(i) = 0
            F.TreatAsPointLoad(i) = CHK_Treat_As_PointLoad.Checked
            F.AverageLoad(i) = CHK_Average_Load.Checked
        Next i
        ' Only one stage receives the Active flag: the project's StageNumber when it is set and
        ' the option is on, otherwise the section's StageCur. Either index is clamped to the
        ' array's upper bound, e.g. stage 12 with bound 10 writes index 10.
        If P3.StageNumber >= 0 And OptGetFrom3DProject Then
            Dim i1 As Integer
            i1 = Math.Min(F.IsActive.GetUpperBound(0), P3.StageNumber)
            F.IsActive(i1) = CHK_Active.Checked
        Else
            Dim i1 As Integer
            i1 = P3.DesignSections(nSectionCur).GetNumberOfStages
            i1 = Math.Min(F.IsActive.GetUpperBound(0), P3.DesignSections(nSectionCur).StageCur)
            F.IsActive(i1) = CHK_Active.Checked
        End If

        ' The surface depth is taken at F.x, which was already updated above, so a moved footing
        ' follows the ground at its new position for every stage 0 to nStages.
        If CHK_Surface.Checked Then
            'place footing at surface
            F.IsSurface = True
            For i = 0 To nStages
                F.z(i) = MOD_DeepCalculator.Y_SurfaceGeneral(i, F.x, P3.DesignSections(nSectionCur), P3)
            Next i
        Else
            F.IsSurface = False
            ' A new footing gets the typed depth at all stages. An existing footing changes only
            ' within the chosen range.
            If NewFoot Then
                For i = 0 To P3.DesignSections(nSectionCur).GetNumberOfStages
                    F.z(i) = CDbl(TXT_Z.Text)
                Next i
            Else
                For i = S1 To S2
                    F.z(i) = CDbl(TXT_Z.Text)
                Next i
            End If
        End If

        Try
            F.Name = TXT_Name.Text
        Catch ex As Exception
            F.Name = " "
        End Try
        ' If the angle text cannot be converted, the footing keeps its previous angle.
        Try
            F.THETA = CDbl(TXT_Theta.Text)
        Catch ex As Exception
        End Try


        F.PilesAreFixed = CHK_PilesAreFixed.Checked

        ' The pile list is rebuilt from fresh FootingPile objects filled by Copy from tempFT. Even
        ' an empty tempFT list clears the footing's piles.
        F.Piles.Clear()
        If tempFT.Piles.Count > 0 Then
            For i = 0 To tempFT.Piles.Count - 1
                Dim TPC0 As New FootingPile
                tempFT.Piles(i).Copy(TPC0)
                F.Piles.Add(TPC0)
            Next i
        End If

        ' Runs last, after the footing's position, angle and pile list have been replaced.
        F.ResetPileXYZ(Project3D)
    End Sub

    ''' <summary>
    ''' The Dyw box is usable only while average load is checked.
    ''' </summary>
    Private Sub CHK_Average_Load_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_Average_Load.CheckedChanged
        If CHK_Average_Load.Checked = True Then
            TXT_Dyw.Enabled = True
        Else
            TXT_Dyw.Enabled = False
        End If
    End Sub
#Region "Translation"

    Private Sub InitFormLocale()

        Dim myFrm As System.Windows.Forms.Form
        myFrm = Me
        MOD_Localization.InitFormLocale(myFrm)

    End Sub
#End Region
#Region "PILES"
    ''' <summary>
    ''' AddPile appends to tempFT, so the new pile's index, Count - 1, equals the index of the grid
    ''' row just added. With at least one pile, the lateral-load and fixity options are shown.
    ''' </summary>
    Private Sub BTN_ADD_PILE_Click(sender As Object, e As EventArgs) Handles BTN_ADD_PILE.Click
        tempFT.AddPile(Project3D)
        DGV_PILES.Rows.Add()
        Dim pileindex = tempFT.Piles.Count - 1
        UpdatePileGridRow(tempFT.Piles(pileindex), DGV_PILES, pileindex)
        PAN_LAT_FORCE.Visible = True
        CHK_PilesAreFixed.Visible = True

    End Sub
    ''' <summary>
    ''' The elasticity-equation group is visible only while the point-load option is checked.
    ''' </summary>
    Private Sub CHK_Treat_As_PointLoad_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Treat_As_PointLoad.CheckedChanged
        GRB_ElasticityEq.Visible = CHK_Treat_As_PointLoad.Checked
    End Sub



    ''' <summary>
    ''' Only the Edit column (5) acts: it opens the pile support dialog on the row's pile and
    ''' refreshes that row when the dialog returns values. An exception leaves the row as it was.
    ''' </summary>
    Private Sub DGV_PILES_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_PILES.CellContentClick
        Dim I = e.RowIndex
        Dim didedit As Boolean

        Select Case e.ColumnIndex
            Case 0
            Case 1

            Case 2

            Case 3
            Case 5
                Try
                    Dim FRM = New FRM_HelicalPileSupport(tempFT.Piles(I).MyPile.MyPile, 0, didedit, nDesignSection, False, False, 0, Nothing, False)
                    If FRM.GetValues Then

                        UpdatePileGridRow(tempFT.Piles(I), DGV_PILES, I)
                    End If
                Catch ex As Exception

                End Try

        End Select

    End Sub

    ''' <summary>
    ''' Writes an edited cell back to the tempFT pile of the same row: column 0 the name, 1 and 2
    ''' the local offsets, 4 the rotation.
    ''' </summary>
    Private Sub DGV_PILES_CellContentValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_PILES.CellValidated
        Dim I = e.RowIndex

        Select Case e.ColumnIndex
            Case 0
                tempFT.Piles(I).MyPile.MyPile.Name = DGV_PILES(0, I).Value

            Case 1

                tempFT.Piles(I).localX = DGV_PILES(1, I).Value
            Case 2

                tempFT.Piles(I).localY = DGV_PILES(2, I).Value

            Case 3
                Dim length As Double = DGV_PILES(3, I).Value
            Case 4
                tempFT.Piles(I).localROT = DGV_PILES(4, I).Value

            Case 5

        End Select


    End Sub

    ''' <summary>
    ''' Runs before the row is removed, while e.Row.Index is still valid.
    ''' </summary>
    Private Sub RecordPileRowDeleting(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_PILES.UserDeletingRow
        nPileRowDeleting = e.Row.Index
    End Sub

    Private Sub DVG_Piles_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_PILES.UserDeletedRow

    End Sub

    ''' <summary>
    ''' The grid row index addresses the pile to remove. If there is no current row, the
    ''' lateral-load and fixity options are hidden.
    ''' </summary>
    Private Sub DVG_Piles_UserDeletingRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_PILES.UserDeletedRow
        If DGV_PILES.CurrentRow Is Nothing Then
            PAN_LAT_FORCE.Visible = False
            CHK_PilesAreFixed.Visible = False
        End If
        tempFT.Piles.RemoveAt(nPileRowDeleting)
    End Sub

    ''' <summary>
    ''' The flag is raised on load and cleared in Form_VisibleChanged once the form is hidden, so it
    ''' spans the time the dialog is shown.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then
            VoiceOffForForm = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds all rows from F's piles. With no piles, it returns before touching the visibility
    ''' of the lateral-load and fixity options.
    ''' </summary>
    Private Sub UpdatePileGrid(ByRef F As Footing, ByRef D As DataGridView)
        D.Rows.Clear()
        If F.Piles.Count = 0 Then
            Return
        End If
        For I = 0 To F.Piles.Count - 1
            D.Rows.Add()
            UpdatePileGridRow(F.Piles(I), D, I)
        Next
        PAN_LAT_FORCE.Visible = True
        CHK_PilesAreFixed.Visible = True


    End Sub


    ''' <summary>
    ''' Column order (name, X, Y, length, rotation, "Edit") must match the column indexes used in
    ''' the CellContentClick and CellValidated handlers.
    ''' </summary>
    Private Sub UpdatePileGridRow(ByRef P As FootingPile, ByRef D As DataGridView, ByRef iRow As Integer)
        D.Item(0, iRow).Value = P.MyPile.Name
        D(1, iRow).Value = P.localX
        D(2, iRow).Value = P.localY
        D(3, iRow).Value = P.MyPile.GetLength
        D(4, iRow).Value = P.localROT
        D(5, iRow).Value = "Edit"
    End Sub


#End Region

End Class
End Namespace
