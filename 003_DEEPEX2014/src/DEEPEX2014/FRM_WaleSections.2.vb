' Runs a modal editor for the project's wale sections. The constructor copies
' Project3D.WaleSections into the working list WS and fills LST so that each entry holds the
' original index of the section at that list position. New and Delete keep WS, the list box and
' LST in step. UpdateMyWaleForm moves a section into the controls, and GetWale reads them back,
' doing nothing while InitVals is True. On OK the copies replace the project list, and LST is used
' to re-point wale supports and design-section wale beams at the new positions before the
' constructor refreshes the model.
Imports DEEPEX2014.MOD_Veneer
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_DesignSectionClass
Imports MathNet.Numerics.LinearAlgebra

Namespace DEEPEX2014
Partial Public Class FRM_WaleSections
    Inherits System.Windows.Forms.Form

    Private WS As New List(Of WaleSection)
    Private InitVals As Boolean = True

    ''' <summary>
    ''' Builds the form's controls and hands the form, with the given document and node, to
    ''' AddControlFormToXml. It loads no wale data and does not show the dialog, unlike the other
    ''' constructor.
    ''' </summary>
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub
#Region "      New Form"
    Public Sub New(ByRef nW As Integer)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere tutte le istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitFormLocale()


        ' Combos, unit lists and rebar lists are filled before any section is shown so that the
        ' text assigned in UpdateMyWaleForm can match their items.
        UpdateMaterials1()
        UpdateYieldStrengths(Project3D.GeneralInfo)
        UpdateShapeLists()
        Wtemp = New WaleBeam
        Wtemp.ResetInputStages(0)
        Wtemp.IsActive(0) = True
        Wtemp.Angle = 20
        Dim I As Integer
        Dim nn As Integer
        'copy Wales
        nn = Project3D.WaleSections.Count - 1
        ReDim LST(nn)
        For I = 0 To nn
            LST_Wales.Items.Add(Project3D.WaleSections(I).Name)
            WS.Add(Project3D.WaleSections(I).Clone)
            ' Only the clone is changed, so the project's own sections keep their material type
            ' until OK copies the clones back.
            WS(I).SL.Type = ConcreteSection.MaterialType.meSteel
            ' At first every position maps to itself, so a dialog closed with OK and no edits to
            ' the list leaves all references unchanged.
            LST(I) = I
        Next
        TabControl1.TabPages.Remove(TabPage3)
        UpdateMyWaleForm(WS(0))
        UpdateMyUnits(Project3D.GeneralInfo)
        LST_Wales.SelectedIndex = nW
        InitVals = False
        ' Both OK and Cancel only hide the form, so ShowDialog returns here either way. GetVals is
        ' set True in BTNOk_Click and is the only sign that the edits were accepted.
        Me.ShowDialog()
        If GetVals Then
            Project3D.Frame3DisCalculated = False
            ' Design sections are reset again here only when one of them uses wale sections. Steel
            ' connections, wale geometry in the model and draw nodes are rebuilt after every
            ' accepted edit.
            Dim HasWales As Boolean = DS_UsesWaleSections(Project3D.DesignSections)
            If HasWales Then
                Project3D.ResetALLDesignSections()
            End If
            SteelConnectionGenerator.RegenAll(False, Project3D)
            Project3D.UpdateWaleSectionsInModel()
            Project3D.ResetStrutAnchorWalerDrawNodes()
        End If

    End Sub


    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click

        GetVals = True
        Dim I, nn As Integer
        'copy Wales

        nn = WS.Count - 1
        ' Clones are stored so that the project does not share objects with the form's working
        ' list.
        Project3D.WaleSections.Clear()
        For I = 0 To nn
            Project3D.WaleSections.Add(WS(I).Clone)
        Next

        Dim S As WaleSegment
        ' References are remapped through LST only after the project list has been replaced.
        ' Supports and wale beams then point at positions in the new list.
        Project3D.ResetALLDesignSections()
        MatchWaleSectionToWaleSupport(WaleSupports)
        For I = 0 To Project3D.DesignSections.GetUpperBound(0)
            MatchWaleSectionsToWaleBeams(Project3D.DesignSections(I))
        Next

        ' A list with no selection (-1) is stored as 0.
        nSelected = Math.Max(LST_Wales.SelectedIndex, 0)
        S = New WaleSegment(False, Nothing)
        ' The throwaway segment only serves to call CheckWaleSectionIndex, which gets LST together
        ' with the new sections and the project's segments.
        S.CheckWaleSectionIndex(LST, Project3D.WaleSections, Project3D.WaleSegments)

        ValuesChanged = True
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Each stored SectionIndex J is replaced by the position K where LST(K) = J. If no position
    ''' holds J, because that section was deleted, it falls back to 0. Example: with LST = {0, 2},
    ''' an index of 2 becomes 1, and an index of 1 finds no match and becomes 0.
    ''' </summary>
    Private Sub MatchWaleSectionToWaleSupport(ByRef W As List(Of WaleSupport))
        If W.Count = 0 Then Exit Sub
        Dim J As Integer
        For I = 0 To W.Count - 1
            ' Supports on hydraulic walers index another list and are left as they are.
            If W(I).UseHydraulicWalers Then GoTo NextI
            J = W(I).SectionIndex
            For K = 0 To LST.GetUpperBound(0)
                If LST(K) = J Then
                    W(I).SectionIndex = K
                    GoTo NextI
                End If
            Next
            W(I).SectionIndex = 0
NextI:
        Next

    End Sub
    ''' <summary>
    ''' Does the same remapping as for supports, applied to the Index of every wale beam in one
    ''' design section. There is no hydraulic-waler exception here.
    ''' </summary>
    Private Sub MatchWaleSectionsToWaleBeams(ByRef DS As DesignSection)
        If DS.WaleBeams.Count = 0 Then Exit Sub
        Dim J As Integer
        For I = 0 To DS.WaleBeams.Count - 1
            J = DS.WaleBeams(I).Index
            For K = 0 To LST.GetUpperBound(0)
                If LST(K) = J Then
                    DS.WaleBeams(I).Index = K
                    GoTo NextI
                End If
            Next
            DS.WaleBeams(I).Index = 0
NextI:
        Next

    End Sub
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The new section clones the last one in the list, not the selected one. Because &amp; binds
    ''' looser than +, the suffix is nn + 1: with three sections, nn = 2 and the name is
    ''' "New-Wale3".
    ''' </summary>
    Private Sub BTNNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_New1.Click
        Dim nn As Integer
        nn = WS.Count - 1
        Dim W1 As WaleSection
        W1 = WS(nn).Clone()
        W1.Name = "New-Wale" & nn + 1
        W1.IsChannel = False
        WS.Add(W1)
        LST_Wales.Items.Add(WS(nn + 1).Name)
        LST_Wales.SelectedIndex = nn + 1
        UpdateMyWaleForm(WS(nn + 1))
        ReDim Preserve LST(nn + 1)
        ' -1 marks a section with no original index. During the remapping on OK, only a stored
        ' index of -1 could map to it.
        LST(nn + 1) = -1
    End Sub

    Private Sub BTNdelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Delete1.Click
        Dim nn As Integer
        Dim I As Integer
        nn = WS.Count - 1
        I = LST_Wales.SelectedIndex
        ' Deleting is refused when only one section is left, which keeps WS(0) and the remapping
        ' fallback of 0 valid. Removing the same position from WS, the list box and LST keeps all
        ' three aligned.
        If nn > 0 Then
            WS.RemoveAt(I)
            LST_Wales.Items.RemoveAt(I)
            Array_RemoveItem(LST, I)
            ' Selects the entry above the deleted one, or the first entry when the first was
            ' deleted.
            LST_Wales.SelectedIndex = Math.Max(I - 1, 0)
        End If

    End Sub

#End Region

    Private Sub UpdateMyUnits(ByVal MyI As ProjectInformation)
        Dim uL As String = MyI.UnitD
        Dim uI As String = MyI.UnitI
        Dim uSxx As String = MyI.UnitSxx
        Dim uA As String = MyI.UnitA
        Dim uFy As String = MyI.UnitFy
        Dim uF As String = MyI.UnitFy
        Dim uWleg As String = "plf"
        Dim uAws As String = "in2/ft"
        Dim uSws As String = "in4/ft"

        ' Labels take the unit strings from the project information. The warping-constant label is
        ' the length unit to the sixth power.
        LAB_Cw.Text = MyI.UnitD & "^6"
        'Labels
        LAB_A1.Text = uA
        LAB_A2.Text = uA
        LAB_A3.Text = uA
        LAB_A4.Text = uA
        LAB_A6.Text = uA
        LAB_D1.Text = uL
        LAB_D2.Text = uL
        LAB_D3.Text = uL
        LAB_D4.Text = uL
        LAB_D5.Text = uL
        LAB_D6.Text = uL
        LAB_D7.Text = uL
        LAB_D8.Text = uL
        LAB_D13.Text = uL
        LAB_D14.Text = uL
        LAB_D15.Text = uL
        LAB_D16.Text = uL
        LAB_D17.Text = uL
        LAB_D18.Text = uL
        LAB_D22.Text = uL
        LAB_D23.Text = uL
        Label3.Text = uL
        LAB_SX1.Text = uSxx
        LAB_SX2.Text = uSxx
        LAB_SX3.Text = uSxx
        LAB_SX4.Text = uSxx

        LAB_I1.Text = uI
        LAB_I2.Text = uI
        LAB_I3.Text = uI
        Label71.Text = uI
        LAB_Fc1.Text = uFy
        LAB_Fc2.Text = uFy
        LAB_FC3.Text = uFy

        LAB_WL1.Text = MyI.UnitWDL

    End Sub
    Private Sub UpdateYieldStrengths(ByRef MyI As ProjectInformation)
        ' The yield and concrete strength choices are replaced only when UnitSystem is 2.
        ' Otherwise the items already in the combos stay.
        If MyI.UnitSystem = 2 Then
            CBX_Fc.Items.Clear()
            CBX_Fc.Items.Add(15)
            CBX_Fc.Items.Add(17.5)
            CBX_Fc.Items.Add(20)
            CBX_Fc.Items.Add(22.5)
            CBX_Fc.Items.Add(25)
            CBX_Fc.Items.Add(30)

            CBX_fyRebar.Items.Clear()
            CBX_fyRebar.Items.Add(310)
            CBX_fyRebar.Items.Add(414)
            CBX_fyRebar.Items.Add(550)
            CBX_FySteel.Items.Clear()
            CBX_FySteel.Items.Add(250)
            CBX_FySteel.Items.Add(345)
            CBX_FySteel.Items.Add(550)
        End If
    End Sub
    Private Sub UpdateShapeLists()
        ' The three rebar combos use the size standard of the first design section, so the project
        ' needs at least one design section.
        UploadARebarCBX(CBX_Rbot, MOD_Concrete.Rebars, Project3D.DesignSections(0).SizeStandard, 0)
        UploadARebarCBX(CBX_Rtop, MOD_Concrete.Rebars, Project3D.DesignSections(0).SizeStandard, 0)
        UploadARebarCBX(CBX_Rv, MOD_Concrete.Rebars, Project3D.DesignSections(0).SizeStandard, 0)

    End Sub
    Private Sub UpdateMyWaleForm(ByVal W1 As WaleSection)
        ' InitVals stays True while the controls are filled, so GetWale ignores the change events
        ' this raises. It is cleared at the end of the method.
        InitVals = True
        TXT_Name.Text = W1.Name

        ' Type 0 selects the beam option and 1 the concrete option. Any other value leaves both
        ' radio buttons as they were.
        If W1.Type = 0 Then
            RB_IsBeam.Checked = True
        ElseIf W1.Type = 1 Then
            RB_IsConc.Checked = True
        End If
        CBX_Fc.Text = W1.Fc
        CBX_fyRebar.Text = W1.FyRebar
        CBX_FySteel.Text = W1.FySteel
        CBX_SteelSection.Text = W1.BM.DES
        TXT_Asp.Text = W1.BM.A
        TXT_Bfsp.Text = W1.BM.bf
        TXT_Dsp.Text = W1.BM.D
        TXT_IxxSP.Text = W1.BM.Ixx
        TXT_IyySP.Text = W1.BM.Iyy
        TXT_kSP.Text = W1.BM.k
        TXT_SxxSP.Text = W1.BM.Sxx
        TXT_SyySP.Text = W1.BM.Syy
        TXT_TwSP.Text = W1.BM.tw
        TXT_tfSP.Text = W1.BM.tf
        TXT_CwSP.Text = W1.BM.Cw
        TXT_rTSP.Text = W1.BM.rT
        TXT_rXSP.Text = W1.BM.rX
        TXT_rYSP.Text = W1.BM.rY
        TXT_JSP.Text = W1.BM.J
        TXT_ZxxSP.Text = W1.BM.Zxx
        TXT_ZyySP.Text = W1.BM.Zyy
        TXT_WSP.Text = W1.BM.W

        TXT_Afix.Text = W1.SL.A
        TXT_AsBot.Text = W1.SL.RSbot(0).Ast
        TXT_AsTop.Text = W1.SL.RStop(0).Ast
        TXT_Bf.Text = W1.SL.Bf
        TXT_Bw.Text = W1.SL.Tw
        TXT_Ctop.Text = W1.SL.RStop(0).C
        TXT_Cbot.Text = W1.SL.RSbot(0).C
        TXT_D.Text = W1.SL.H
        TXT_Ixx.Text = W1.SL.Ixx
        TXT_NRbot.Text = W1.SL.RSbot(0).N
        TXT_NRtop.Text = W1.SL.RStop(0).N
        ' The Try blocks let a section whose bar set or bar has no object still be shown. The
        ' exception is swallowed and that combo keeps its previous text.
        Try
            If W1.SL.RSbot(0).R.Name <> "" Then
                CBX_Rbot.Text = W1.SL.RSbot(0).R.Name
            Else
                CBX_Rbot.Text = " "
            End If
        Catch EX As Exception

        End Try
        Try
            If W1.SL.RStop(0).R.Name <> "" Then
                CBX_Rtop.Text = W1.SL.RStop(0).R.Name
            Else
                CBX_Rtop.Text = " "
            End If
        Catch EX As Exception

        End Try
        TXT_tf.Text = W1.SL.Tf
        Try
            If W1.SL.Rv.Name <> " " Then
                CBX_Rv.Text = W1.SL.Rv.Name
            Else
                CBX_Rv.Text = " "
            End If
        Catch EX As Exception

        End Try
        TXT_RV_As.Text = W1.SL.Rv.Ast
        TXT_RV_sV.Text = W1.SL.Sv
        TXT_RV_sH.Text = W1.SL.Sh

        TXT_AngleB.Text = W1.Beta
        TXT_C.Text = W1.Cclear
        CHK_Rinternal.Checked = W1.Auto_Internal
        CHK_AutoRotate.Checked = W1.Auto_Angle
        CHK_CapBeam.Checked = W1.IsCapBeam
        TXT_Nbeams.Text = W1.nBeams

        CBX_Fc.Text = CStr(W1.Fc)
        CBX_fyRebar.Text = CStr(W1.FyRebar)
        CBX_FySteel.Text = CStr(W1.FySteel)

        CHK_UseMultBeams.Checked = W1.UseMultipleBeams
        ' The beam count, clear-spacing box and their labels are shown only for sections that use
        ' multiple beams.
        TXT_Nbeams.Visible = W1.UseMultipleBeams
        Label4.Visible = W1.UseMultipleBeams
        TXT_LC.Visible = W1.UseMultipleBeams
        TXT_C.Visible = W1.UseMultipleBeams
        Label3.Visible = W1.UseMultipleBeams

        CBX_SteelMat.SelectedIndex = W1.SteelMatIndex
        CBX_ConcMat.SelectedIndex = W1.ConcMatIndex
        CBX_RebarMat.SelectedIndex = W1.RebarMatIndex
        ' An empty concrete-section name is stored back into the section as a single space before
        ' it is shown.
        If W1.SL.Name = "" Then W1.SL.Name = " "
        CBX_ConcreteSection.Text = W1.SL.Name

        UpdateBeamTypeSelect(W1)
        InitVals = False
        PIC_Draw1.Invalidate()
    End Sub

    ''' <summary>
    ''' Any non-numeric box outside the Try blocks makes CDbl throw, leaving W1 partly updated up to
    ''' that field. MyU decides the elastic modulus.
    ''' </summary>
    Private Sub GetWale(ByRef W1 As WaleSection, ByVal MyU As Integer)
        Dim x1, x2 As Integer
        x1 = 0 : x2 = 0

        If InitVals Then Exit Sub
        W1.Fc = CDbl(CBX_Fc.Text)
        W1.FyRebar = CDbl(CBX_fyRebar.Text)
        W1.FySteel = CDbl(CBX_FySteel.Text)
        W1.Name = TXT_Name.Text
        W1.BM.DES = CBX_SteelSection.Text
        W1.BM.Section = CBX_SteelSection.Text
        W1.BM.A = CDbl(TXT_Asp.Text)
        W1.BM.bf = CDbl(TXT_Bfsp.Text)
        W1.BM.D = CDbl(TXT_Dsp.Text)
        W1.BM.Ixx = CDbl(TXT_IxxSP.Text)
        W1.BM.Iyy = CDbl(TXT_IyySP.Text)
        W1.BM.k = CDbl(TXT_kSP.Text)
        W1.BM.Sxx = CDbl(TXT_SxxSP.Text)
        W1.BM.Syy = CDbl(TXT_SyySP.Text)
        W1.BM.tw = CDbl(TXT_TwSP.Text)
        W1.BM.tf = CDbl(TXT_tfSP.Text)
        W1.BM.rX = CDbl(TXT_rXSP.Text)
        W1.BM.rY = CDbl(TXT_rYSP.Text)
        W1.BM.rT = CDbl(TXT_rTSP.Text)
        W1.BM.J = CDbl(TXT_JSP.Text)
        W1.BM.Zxx = CDbl(TXT_ZxxSP.Text)
        W1.BM.Zyy = CDbl(TXT_ZyySP.Text)
        W1.BM.Cw = CDbl(TXT_CwSP.Text)
        W1.BM.Fy = CDbl(CBX_FySteel.Text)
        W1.BM.W = CDbl(TXT_WSP.Text)
        ' E defaults to 29000. When MyU is 2 or more, it is taken from the project's first steel
        ' material.
        W1.BM.E = 29000
        If MyU >= 2 Then
            W1.BM.E = Project3D.Steel(0).E
        End If
        W1.BM.IsComposite = False

        'Reinforced concrete section sizes (slightly different from design sections)
        Try
            W1.SL.Name = TXT_Name.Text
            W1.SL.A = CDbl(TXT_Afix.Text)
            W1.SL.RSbot(0).Ast = CDbl(TXT_AsBot.Text)
            W1.SL.RStop(0).Ast = CDbl(TXT_AsTop.Text)
            W1.SL.Bf = CDbl(TXT_Bf.Text)
            W1.SL.RSbot(0).C = CDbl(TXT_Cbot.Text)
            W1.SL.RStop(0).C = CDbl(TXT_Ctop.Text)
            W1.SL.H = CDbl(TXT_D.Text)
            W1.SL.Fall = 0
            W1.SL.Fmax = 0
            W1.SL.Fy = CDbl(CBX_fyRebar.Text)
            W1.SL.Ixx = CDbl(TXT_Ixx.Text)
            W1.SL.Tf = CDbl(TXT_tf.Text)
            ' The web value is derived and never read from TXT_Bw. For example, H = 24 and Tf = 6
            ' give Tw = 18, and Tf greater than H gives 0.
            W1.SL.Tw = Math.Max(W1.SL.H - W1.SL.Tf, 0)
        Catch ex As Exception

        End Try

        Try
            W1.SL.Type = ConcreteSection.MaterialType.meSteel
            W1.SL.MyColor = Color.LightGray
        Catch ex As Exception

        End Try

        Try
            If CBX_Rv.Text = "" Then
                W1.SL.Rv.Name = " "
            Else
                W1.SL.Rv.Name = CBX_Rv.Text
            End If
        Catch ex As Exception
            W1.SL.Rv.Name = " "
        End Try
        W1.SL.Rv.Ast = CDbl(TXT_RV_As.Text)
        W1.SL.Sv = CDbl(TXT_RV_sV.Text)
        W1.SL.Sh = CDbl(TXT_RV_sH.Text)

        W1.SL.IsSpiral = False
        ' Index 0 is a rolled profile, 1 a channel and 2 an HSS. Only a channel sets IsChannel.
        ' With no selection, both fields keep their previous values.
        Select Case CBX_BEAM_TYPE.SelectedIndex
            Case 0
                W1.IsChannel = False
                W1.BM.Type = MOD_WallTypeClass.SteelBeamType_Profile
            Case 1
                W1.IsChannel = True
                W1.BM.Type = MOD_WallTypeClass.SteelBeamType_Channel
            Case 2
                W1.IsChannel = False
                W1.BM.Type = MOD_WallTypeClass.SteelBeamType_HSS
        End Select

        W1.IsCapBeam = CHK_CapBeam.Checked
        W1.nBeams = CInt(TXT_Nbeams.Text)
        W1.UseMultipleBeams = CHK_UseMultBeams.Checked
        W1.Auto_Angle = CHK_AutoRotate.Checked
        W1.Beta = CDbl(TXT_AngleB.Text)
        W1.Auto_Internal = CHK_Rinternal.Checked
        W1.Cclear = CDbl(TXT_C.Text)
        W1.Fc = CDbl(CBX_Fc.Text)
        W1.FyRebar = CDbl(CBX_fyRebar.Text)
        W1.FySteel = CDbl(CBX_FySteel.Text)
        W1.RebarMatIndex = CBX_RebarMat.SelectedIndex
        W1.ConcMatIndex = CBX_ConcMat.SelectedIndex
        W1.SteelMatIndex = CBX_SteelMat.SelectedIndex
        ' This replaces the name set from TXT_Name earlier in the method, so the concrete section
        ' ends up with the combo's text.
        W1.SL.Name = CBX_ConcreteSection.Text

    End Sub
    ''' <summary>
    ''' Throws with a message for empty, non-numeric or negative text. Zero passes because only
    ''' values below 0 are rejected. Sender is late-bound, so any control with a Text property
    ''' works.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            Throw New System.Exception("This is a required field")

        End If
        If IsNumeric(sender.Text) Then
            Dim X As Long = sender.Text
            If CDbl(sender.Text) < 0 Then
                Throw New System.Exception("Enter a positive value")
            End If
        Else
            Throw New System.Exception("Enter a numeric value")

        End If
    End Sub
    ''' <summary>
    ''' Empty text is rewritten as "0" and accepted. Numeric text passes unchanged, and anything
    ''' else throws.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            sender.Text = "0"

        ElseIf IsNumeric(sender.Text) Then

        Else
            Throw New System.Exception("Enter a numeric value")
        End If
    End Sub

    Private Sub CBX_STEELSECTION_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles CBX_SteelSection.Validated
        ErrorProvider1.SetError(sender, "")
        Dim v As String
        Dim I As Integer

        ' Writes the typed designation straight into the selected working section, without waiting
        ' for GetWale.
        v = sender.text
        I = LST_Wales.SelectedIndex
        Try
            ' With no selected wale, WS(-1) throws. The message is shown on the combo through the
            ' error provider instead of being raised.
            WS(I).BM.DES = v
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
        Me.Invalidate()

    End Sub

    Private Sub CBX_STEELSECTION_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CBX_SteelSection.Validating
        Try

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

End Class
End Namespace
