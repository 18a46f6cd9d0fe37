' Edits the slab sections held in the array MySL1, using the list box LST_Slabs as the index into
' it; every handler reads LST_Slabs.SelectedIndex to pick the MySL1 element, so list entries and
' array elements must stay in the same order. Selecting an entry loads that element into the
' controls through UpdateSlabForm. Each Validating handler checks the text and cancels on bad
' input. The matching Validated handler then writes the value back into the element and recomputes
' its capacities through Calc_SlabCapacities. The New and Delete buttons resize MySL1, and when
' IsLaggingSec is set they also keep tempLagC the same length. OK and Cancel only hide the form;
' GetValues records whether OK was accepted.
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Class FRM_Slabs
    Inherits System.Windows.Forms.Form
#Region "variables"
    Private Sub UpdateYieldStrengths()

        ' Unit systems below 2 exit here and keep whatever items the combo boxes already hold;
        ' only systems 2 and above get these fixed choice lists.
        If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem < 2 Then Exit Sub

        CBX_Fc.Items.Clear()
        ' These are only suggestions: GetSlabFromForm reads CBX_fy.Text, so a typed value not in
        ' the list is still accepted.
        CBX_Fc.Items.Add(15)
        CBX_Fc.Items.Add(17.5)
        CBX_Fc.Items.Add(20)
        CBX_Fc.Items.Add(22.5)
        CBX_Fc.Items.Add(25)
        CBX_Fc.Items.Add(30)

        CBX_fy.Items.Clear()
        CBX_fy.Items.Add(310)
        CBX_fy.Items.Add(414)
        CBX_fy.Items.Add(550)


    End Sub

    ''' <summary>
    ''' Copies unit strings from the project information into the labels beside the inputs. All
    ''' length fields share UnitD, all area fields share UnitA, and both strength labels share
    ''' UnitFy.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal MyI As MODprojectInfo.ProjectInformation)
        Dim UnitTL As String = MyI.UnitD
        Dim UnitI As String = MyI.UnitI
        Dim UnitW As String = MyI.UnitSxx
        Dim UnitA As String = MyI.UnitA
        Dim UnitFc As String = MyI.UnitFy
        Dim UnitE As String = MyI.UnitE

        LAB_E.Text = MyI.UnitE
        LAB_M1.Text = MyI.UnitM
        ' The distributed load label joins two units, so for example "kN" and "m" give "kN/m".
        LAB_W1.Text = MyI.UnitF & "/" & MyI.UnitL
        LAB_A1.Text = UnitA
        LAB_A2.Text = UnitA
        LAB_A3.Text = UnitA
        LAB_L1.Text = UnitTL
        LAB_L2.Text = UnitTL
        LAB_L3.Text = UnitTL
        LAB_L4.Text = UnitTL
        LAB_L5.Text = UnitTL
        LAB_L6.Text = UnitTL

        Label13.Text = UnitTL
        Label14.Text = UnitTL
        Label17.Text = UnitTL
        Label19.Text = UnitTL
        Label24.Text = UnitTL
        LAB_A6.Text = UnitA
        LAB_D22.Text = UnitTL
        LAB_D23.Text = UnitTL
        LAB_D25.Text = UnitTL
        LAB_D26.Text = UnitTL

        LAB_F1.Text = MyI.UnitF
        LAB_F2.Text = MyI.UnitF

        LAB_I1.Text = UnitI
        LAB_Fc1.Text = UnitFc
        LAB_Fc2.Text = UnitFc
        LAB_E.Text = UnitE

    End Sub
    ''' <summary>
    ''' Every CDbl here throws on empty or non-numeric text, and only the name assignment is
    ''' protected. Only the first layer (index 0) of the top and bottom reinforcement is written. If
    ''' no type radio button is checked, Type keeps its old value.
    ''' </summary>
    Private Sub GetSlabFromForm(ByVal MyN As Integer)
        Try
            MySL1(MyN).Name = TXT_Name.Text
        Catch ex As Exception
            MySL1(MyN).Name = " "
        End Try
        MySL1(MyN).A = CDbl(TXT_Afix.Text)
        MySL1(MyN).RSbot(0).Ast = CDbl(TXT_AsBot.Text)
        MySL1(MyN).RStop(0).Ast = CDbl(TXT_AsTop.Text)
        MySL1(MyN).Bf = CDbl(TXT_Bf.Text)
        MySL1(MyN).Tw = CDbl(TXT_Bw.Text)
        MySL1(MyN).RSbot(0).C = CDbl(TXT_Cbot.Text)
        MySL1(MyN).RStop(0).C = CDbl(TXT_Ctop.Text)
        MySL1(MyN).H = CDbl(TXT_D.Text)
        MySL1(MyN).E = CDbl(TXT_E.Text)
        MySL1(MyN).Fall = CDbl(TXT_Fall.Text)
        MySL1(MyN).Fmax = CDbl(TXT_Fmax.Text)
        MySL1(MyN).Fy = CDbl(CBX_fy.Text)
        MySL1(MyN).Ixx = CDbl(TXT_Ixx.Text)
        MySL1(MyN).Tf = CDbl(TXT_tf.Text)
        MySL1(MyN).W = CDbl(TXT_Wload.Text)
        If RB_IsRect.Checked = True Then MySL1(MyN).Type = PanelType.Varata
        If RB_IsTslab.Checked = True Then MySL1(MyN).Type = PanelType.Tscatola
        If RB_IsCustom.Checked = True Then MySL1(MyN).Type = PanelType.Cross

        MySL1(MyN).MyColor = BTN_FreeColor.BackColor
        MySL1(MyN).ConcMatIndex = CBX_ConcMat.SelectedIndex
        MySL1(MyN).RebarMatIndex = CBX_RebarMat.SelectedIndex
        MySL1(MyN).Rv.Name = CBX_Rv.Text
        MySL1(MyN).Rv.Ast = CDbl(TXT_RV_As.Text)
        MySL1(MyN).Sh = CDbl(TXT_RV_sH.Text)
        MySL1(MyN).Sv = CDbl(TXT_RV_sV.Text)
    End Sub

    ''' <summary>
    ''' Pushes a section into the controls, relying on implicit number-to-string conversion, and
    ''' again only shows layer 0 of each reinforcement set. Web width and flange thickness stay
    ''' editable only for the Tscatola type.
    ''' </summary>
    Private Sub UpdateSlabForm(ByRef MyST As ConcreteSection)
        Dim WL As Double = MyST.W
        TXT_Name.Text = MyST.Name
        TXT_Afix.Text = MyST.A
        TXT_AsBot.Text = MyST.RSbot(0).Ast
        TXT_AsTop.Text = MyST.RStop(0).Ast
        TXT_Bf.Text = MyST.Bf
        TXT_Bw.Text = MyST.Tw
        TXT_Ctop.Text = MyST.RStop(0).C
        TXT_Cbot.Text = MyST.RSbot(0).C
        TXT_D.Text = MyST.H
        TXT_E.Text = MyST.E
        TXT_Fall.Text = MyST.Fall
        TXT_Fmax.Text = MyST.Fmax
        CBX_Fc.Text = MyST.Fc
        CBX_fy.Text = MyST.Fy
        TXT_Ixx.Text = MyST.Ixx
        TXT_Mmax.Text = MyST.Mmax
        TXT_NRbot.Text = MyST.RSbot(0).N
        TXT_NRtop.Text = MyST.RStop(0).N
        CBX_Rbot.Text = MyST.RSbot(0).R.Name
        CBX_Rtop.Text = MyST.RStop(0).R.Name
        TXT_tf.Text = MyST.Tf

        CBX_Rv.Text = MyST.Rv.Name
        TXT_RV_As.Text = MyST.Rv.Ast
        TXT_RV_sV.Text = MyST.Sv
        TXT_RV_sH.Text = MyST.Sh
        TXT_Sbot.Text = MyST.RSbot(0).Space
        TXT_Stop.Text = MyST.RStop(0).Space
        CHK_UseSpacing.Checked = MyST.RStop(0).UseSpacing
        If MyST.Type = PanelType.Varata Then
            RB_IsRect.Checked = True
            TXT_Bw.Enabled = False
            TXT_tf.Enabled = False
        End If
        If MyST.Type = PanelType.Tscatola Then
            RB_IsTslab.Checked = True
            TXT_Bw.Enabled = True
            TXT_tf.Enabled = True
        End If
        If MyST.Type = PanelType.Cross Then
            RB_IsCustom.Checked = True
            TXT_Bw.Enabled = False
            TXT_tf.Enabled = False
        End If

        BTN_FreeColor.BackColor = MyST.MyColor
        CBX_ConcMat.SelectedIndex = MyST.ConcMatIndex
        CBX_RebarMat.SelectedIndex = MyST.RebarMatIndex
        'If We Have Results
        Try
            ' Errors are swallowed so that a section without analysis results still loads into the
            ' form.
            UpdateMomentEnv(MyST, LST_Slabs.SelectedIndex)
        Catch ex As Exception
        End Try
        ' The self-weight is recomputed from the area, ConvDX squared and the unit weight g of the
        ' chosen concrete, and it is stored back into the section. For example, A = 0.2, ConvDX =
        ' 1 and g = 25 give W = 5. Unlike the area handler, this value is not rounded.
        MyST.W = MyST.A * (Project3D.GeneralInfo.ConvDX ^ 2) * Project3D.Concrete(MyST.ConcMatIndex).g
        TXT_Wload.Text = MyST.W
        CHK_SINGLE_LAYER.Checked = MyST.UseSingleLayer
    End Sub

    Private Sub LST_Slabs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_Slabs.SelectedIndexChanged
        Dim MyI As Integer = LST_Slabs.SelectedIndex
        ' The form shows the MySL1 element at the same position as the selected list entry.
        UpdateSlabForm(MySL1(MyI))

    End Sub
    ''' <summary>
    ''' MsgBox returns 1 for OK. Cancelling the warning leaves GetValues and the calculated flags
    ''' unchanged, but the form is hidden either way. On confirmation, results are invalidated both
    ''' globally and for the current stage of the current design section.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        If IsCalculated Then
            Dim msg As String
            Dim Risposta As Integer
            If LangNumber = 1 Then
                msg = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf
                msg = msg & "Si desidera procedere?"
                Beep()
                Risposta = MsgBox(msg, MsgBoxStyle.OkCancel, MyProgName & ":  Avviso")
            Else
                msg = "This action will reset project results." & vbCrLf
                msg = msg & "Do you want to proceed?"
                Beep()
                Risposta = MsgBox(msg, MsgBoxStyle.OkCancel, MyProgName & ": WARNING")
            End If
            If Risposta = 1 Then
                GetValues = True
                ModMain.IsCalculated = False
                Project3D.DesignSections(nSectionCur).Stages(Project3D.DesignSections(nSectionCur).StageCur).IsCalculated = False
            End If
        Else
            GetValues = True
        End If
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' Values already written into MySL1 by the Validated handlers stay there; only GetValues
        ' is left unset.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Appends a copy of the last slab and names it after its index, so with three slabs (upper
    ''' bound 2) the new one is "New-slab3". Setting SelectedIndex already fires
    ''' SelectedIndexChanged, so the form is loaded twice.
    ''' </summary>
    Private Sub BTNNew_Click(sender As Object, e As EventArgs) Handles RBTN_New1.Click
        Dim kvU As Integer = MySL1.GetUpperBound(0)
        ReDim Preserve MySL1(kvU + 1)
        MySL1(kvU + 1) = New ConcreteSection(0)
        MySL1(kvU).Copy(MySL1(kvU + 1))
        MySL1(kvU + 1).Name = "New-slab" & (kvU + 1).ToString
        LST_Slabs.Items.Add(MySL1(kvU + 1).Name)
        LST_Slabs.SelectedIndex = kvU + 1
        UpdateSlabForm(MySL1(kvU + 1))
        If Not IsLaggingSec Then Exit Sub
        ' The lagging array grows in step with MySL1 only for lagging sections. The new entry
        ' copies the previous one and then gets a fresh, empty slab section.
        ReDim Preserve tempLagC(kvU + 1)
        tempLagC(kvU + 1) = New ConcreteLagging("n+1")
        tempLagC(kvU).Copy(tempLagC(kvU), tempLagC(kvU + 1))
        tempLagC(kvU + 1).MySlab = New ConcreteSection(0)
    End Sub

    ''' <summary>
    ''' Removes the selected slab by copying each later element one place down and trimming the
    ''' last. With four slabs (kv1 = 3), deleting index 1 copies 2 into 1 and 3 into 2, then keeps
    ''' 0..2. A single remaining slab is never removed, and any exception is swallowed.
    ''' </summary>
    Private Sub BTNdelete_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click
        Dim kv1 As Integer = MySL1.GetUpperBound(0)
        Dim i As Integer
        Dim MyI As Integer = LST_Slabs.SelectedIndex
        Try
            If kv1 > 0 Then
                For i = MyI To kv1 - 1
                    MySL1(i + 1).Copy(MySL1(i))
                Next i
                ReDim Preserve MySL1(kv1 - 1)
                LST_Slabs.Items.RemoveAt(MyI)
            End If

            ' tempLagC is shifted with the same loop only for lagging sections, so both arrays
            ' keep matching indices.
            If Not IsLaggingSec OrElse kv1 = 0 Then Exit Try

            For i = MyI To kv1 - 1
                tempLagC(i + 1).Copy(tempLagC(i + 1), tempLagC(i))
            Next i
            ReDim Preserve tempLagC(kv1 - 1)
        Catch ex As Exception
        End Try
        ' Selects the entry before the deleted one, clamped at 0, so deleting index 0 selects the
        ' new first entry.
        MyI = MyI - 1
        MyI = Math.Max(MyI, 0)
        LST_Slabs.SelectedIndex = MyI
    End Sub
    ''' <summary>
    ''' Unit system 1 passes S directly with unit flag 1. Systems 2 and above work on a copy and
    ''' pass their own unit system number. Both branches take the concrete code from design section
    ''' 0. Any other unit system leaves all three results at 0, and zeros are then stored and shown.
    ''' </summary>
    Private Sub Calc_SlabCapacities(ByVal S As ConcreteSection, ByVal n As Integer)
        Dim MFmax As Double
        Dim FAll As Double
        Dim Mrect As Double
        If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
            Dim PN As Double = 0
            Dim My As Double = 0
            Dim Mz As Double = 0
            MFmax = Pu_RectSlab(S, PN, My, Mz, 1)
            ' The allowable force is the capacity divided by 1.7, so Fmax = 340 gives Fall = 200.
            FAll = MFmax / 1.7
            Mrect = Mn_Conc_Rect(S, False, ConcreteCodes(Project3D.DesignSections(0).ConcCodeIndex).Fb, 1)
        End If

        If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
            Dim DS_SI = New ConcreteSection(0)
            S.Copy(DS_SI)
            Dim PN As Double = 0
            Dim My As Double = 0
            Dim Mz As Double = 0
            MFmax = Pu_RectSlab(DS_SI, PN, My, Mz, Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem)
            Mrect = Mn_Conc_Rect(DS_SI, False, ConcreteCodes(Project3D.DesignSections(0).ConcCodeIndex).Fb, Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem)


            FAll = MFmax / 1.7
            Mrect = Mrect
        End If
        ' The results are rounded to one decimal and then written both into the section and into
        ' the read-out boxes.
        S.Fall = Math.Round(FAll, 1)
        S.Fmax = Math.Round(MFmax, 1)
        S.Mmax = Math.Round(Mrect, 1)

        TXT_Fall.Text = S.Fall
        TXT_Fmax.Text = S.Fmax
        TXT_Mmax.Text = S.Mmax

    End Sub
#End Region

#Region "validations"
    ''' <summary>
    ''' Throws with a user-facing message that the Validating handlers pass to ErrorProvider1. Zero
    ''' is accepted; only empty, non-numeric or negative text is rejected. Text is read late-bound,
    ''' so the sender must expose a Text property.
    ''' </summary>
    Private Sub ValidatePositiveNumber(sender As Object)

        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If
        Dim MyS As String = sender.Text
        Dim Mybo As Boolean = IsNumeric(MyS)
        If Not Mybo Then Throw New Exception("Enter a numeric value")

        Dim MyL As Double
        If Mybo Then
            ' CDbl keeps the fraction, so a value such as -0.4 stays negative and is rejected.
            MyL = CDbl(sender.Text)
            If MyL < 0 Then Throw New Exception("Enter a positive value")
        End If
    End Sub
    ''' <summary>
    ''' Empty text is replaced by "0" instead of being rejected. Signs are not checked.
    ''' </summary>
    Private Sub ValidateNumber(sender As Object)

        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim MyS As String = sender.Text
            Dim Mybo As Boolean = IsNumeric(MyS)
            If Not Mybo Then Throw New Exception("Enter a numeric value")
        End If
    End Sub

    ''' <summary>
    ''' Runs only after TXT_name_Validating has passed, and repeats its case-insensitive duplicate
    ''' check while skipping the selected row. On success it stores the name, reloads the form and
    ''' rebuilds the list with the same entry selected.
    ''' </summary>
    Private Sub TXT_name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyS As String = sender.text
        Dim MyI As Integer = LST_Slabs.SelectedIndex
        Dim i As Integer
        Dim Stemp As String
        Try

            For i = 0 To LST_Slabs.Items.Count - 1
                Stemp = CStr(LST_Slabs.Items(i))
                If StrComp(MyS, Stemp, vbTextCompare) = 0 Then
                    If (i < MyI) Or (i > MyI) Then Throw New Exception("This slab name already exists. Enter another name.")
                End If
            Next

            i = LST_Slabs.Items.Count

            MySL1(MyI).Name = MyS
            UpdateSlabForm(MySL1(MyI))
            Update_SLB_List(MyI)

        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the list from MySL1 so the two stay aligned. Selecting n fires
    ''' SelectedIndexChanged, which reloads that slab into the form.
    ''' </summary>
    Public Sub Update_SLB_List(ByVal n As Integer)
        LST_Slabs.Items.Clear()
        Dim i As Integer
        For i = 0 To MySL1.GetUpperBound(0)
            LST_Slabs.Items.Add(MySL1(i).Name)
        Next i
        LST_Slabs.SelectedIndex = n
    End Sub
    ''' <summary>
    ''' Rejects a name that matches another row, ignoring case; the selected row's own name is
    ''' allowed. Setting e.Cancel keeps the focus in the box, so Validated does not run.
    ''' </summary>
    Private Sub TXT_name_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Name.Validating
        Dim kv1 As Integer = LST_Slabs.Items.Count
        Dim i As Integer
        Dim MyI As Integer = LST_Slabs.SelectedIndex

        Try
            Dim MyS As String = sender.Text
            Dim Stemp As String
            For i = 1 To kv1
                Stemp = CStr(LST_Slabs.Items(i - 1))
                If StrComp(MyS.ToUpper, Stemp.ToUpper, vbTextCompare) = 0 Then
                    If ((MyI < i - 1) Or (MyI > i - 1)) Then Throw New Exception("Slab name must be unique.")
                End If
            Next i
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the area, then sets quick estimates: Fmax = 0.85·Fc·A and Fall = 0.5·Fc·A, both
    ''' scaled by 0.1 for unit systems 2 and above. For example, Fc = 20 and A = 1000 give 17000 and
    ''' 10000, which become 1700 and 1000.
    ''' </summary>
    Private Sub TXT_Afree_Validated(sender As Object, e As EventArgs) Handles TXT_Afix.Validated
        ErrorProvider1.SetError(sender, "")
        Dim str As String = sender.text
        Dim i As Integer = LST_Slabs.SelectedIndex
        MySL1(i).A = sender.Text

        Try

            MySL1(i).Fmax = Math.Round(0.85 * MySL1(i).Fc * MySL1(i).A, 1)
            MySL1(i).Fall = Math.Round(0.5 * MySL1(i).Fc * MySL1(i).A, 1)

            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
                MySL1(i).Fmax *= 0.1
                MySL1(i).Fall *= 0.1
                MySL1(i).Fall = Math.Round(MySL1(i).Fall, 1)
                MySL1(i).Fmax = Math.Round(MySL1(i).Fmax, 1)
            End If
            MySL1(i).W = MySL1(i).A * (Project3D.GeneralInfo.ConvDX ^ 2) * Project3D.Concrete(MySL1(i).ConcMatIndex).g
            MySL1(i).W = Math.Round(MySL1(i).W, 3)
            TXT_Wload.Text = MySL1(i).W
            TXT_Fmax.Text = MySL1(i).Fmax
            TXT_Fall.Text = MySL1(i).Fall


            ' This call overwrites Fmax and Fall and their text boxes with the full capacity
            ' results. The quick estimates above remain only if it throws.
            Calc_SlabCapacities(MySL1(i), i)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Validating runs before Validated; cancelling here prevents the Validated handler from
    ''' converting bad text.
    ''' </summary>
    Private Sub TXT_Afree_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Afix.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_AsBot_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_AsBot.Validated 'BOTTOM SLABS REBARS
        ErrorProvider1.SetError(sender, "")
        Dim str As String = sender.text
        Dim i As Integer = LST_Slabs.SelectedIndex
        ' The conversion sits outside the Try and depends on TXT_Asbot_Validating having already
        ' accepted the text as a non-negative number.
        Dim MyD As Double = CDbl(str)
        MySL1(i).RSbot(0).Ast = MyD
        Try
            Calc_SlabCapacities(MySL1(i), i)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TXT_Asbot_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_AsBot.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_AsTop_Validated(sender As Object, e As EventArgs) Handles TXT_AsTop.Validated 'Slab reinforcement
        ErrorProvider1.SetError(sender, "")
        Dim str As String = sender.text
        Dim i As Integer = LST_Slabs.SelectedIndex
        ' The text is converted to Double implicitly; the Validating handler has already ensured
        ' it is numeric.
        MySL1(i).RStop(0).Ast = sender.text
        Try
            Calc_SlabCapacities(MySL1(i), i)
        Catch ex As Exception
        End Try

    End Sub
    Private Sub TXT_AsTop_Validating(sender As Object, e As CancelEventArgs) Handles TXT_AsTop.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

#End Region
End Class
End Namespace
