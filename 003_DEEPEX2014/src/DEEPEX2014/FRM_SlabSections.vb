' Edits the project's slab sections in a modal dialog over a private working copy. The constructor
' that takes a section index copies every entry of MOD_ConcreteElements.Sections_Slabs into MyC1,
' lists their names, fills the material, strength and rebar combo boxes, loads the chosen entry
' and then blocks in ShowDialog. While the dialog is open, a list selection reloads the fields
' from MyC1, and the validating and change handlers write each edited value back into the MyC1
' entry at the list's current index. That index is the state all the handlers share. Only OK sets
' GetVals, and then the working copies replace the global array; after either button the concrete
' analysis is rerun for all items.
Option Strict Off


Namespace DEEPEX2014
Public Class FRM_SlabSections

    ''' <summary>
    ''' Working copies of the global slab sections, kept in the same order as the rows of
    ''' LST_ConcreteSections so that a list index addresses the matching section.
    ''' </summary>
    Dim MyC1() As Slab_Section
    ''' <summary>
    ''' Starts False in both constructors and is set to True only by OK; it is read after ShowDialog
    ''' returns to decide whether the edits are committed.
    ''' </summary>
    Public GetVals As Boolean
    Dim Wtemp As Slab_Section
    Dim El_Type As Integer
    Public ValuesChanged As Boolean

    ''' <summary>
    ''' Builds and localizes the form and passes it to AddControlFormToXml with the given document
    ''' and node, without loading sections or showing the dialog, so MyC1 stays Nothing.
    ''' </summary>
    Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' This call is required by the designer.

        GetVals = False

        InitializeComponent()
        InitFormLocale()

        AddControlFormToXml(Me, xDoc, node)

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub InitFormLocale()

        MOD_Localization.InitFormLocale(Me)

    End Sub


    Sub New(ByRef selected_Section_index As Integer)

        ' This call is required by the designer.

        GetVals = False
        InitializeComponent()
        InitFormLocale()
        ' The lists are filled before any section is loaded so that UpdateMyForm can select
        ' material indices within them.
        UpdateMaterials1()

        UpdateYieldStrengths(Project3D.GeneralInfo)
        UpdateShapeLists()
        Dim i As Integer
        Dim NumC As Integer
        ' Upper bound, not count: with three sections NumC is 2 and MyC1 gets slots 0 to 2.
        NumC = MOD_ConcreteElements.Sections_Slabs.GetUpperBound(0)
        ReDim MyC1(NumC)
        Dim MyXML As MOD_XmlResults.MyXML_Result
        For i = 0 To NumC
            MyC1(i) = New [Slab_Section]
            ' Each section is copied into a new object, so edits made in the dialog do not reach
            ' the globals unless OK is pressed.
            MOD_RC_Slab.Copy_Slab_Sections(MOD_ConcreteElements.Sections_Slabs(i), MyC1(i))
        Next

        For i = 0 To NumC
            LST_ConcreteSections.Items.Add(MOD_ConcreteElements.Sections_Slabs(i).Name)
        Next
        ' The fields are filled before the list index is set; setting the index raises
        ' SelectedIndexChanged, which loads the same section again.
        UpdateMyForm(MyC1(selected_Section_index))
        UpdateMyUnits(Project3D.GeneralInfo)
        LST_ConcreteSections.SelectedIndex = selected_Section_index
        ' Blocks until OK or Cancel hides the form; everything after this line runs once the
        ' dialog is closed.
        Me.ShowDialog()
        If GetVals Then
            ' Name, h, materials and bars are read once more for the row still selected. With no
            ' selection (-1) nothing is read.
            If LST_ConcreteSections.SelectedIndex >= 0 Then GetForm(MyC1(LST_ConcreteSections.SelectedIndex))
            NumC = MyC1.GetUpperBound(0)
            ' Resizes the global array to the working count. Deleted sections drop trailing global
            ' slots, while added sections create Nothing slots that the next loop fills.
            ReDim Preserve MOD_ConcreteElements.Sections_Slabs(NumC)
            For i = 0 To NumC
                If MOD_ConcreteElements.Sections_Slabs(i) Is Nothing Then MOD_ConcreteElements.Sections_Slabs(i) = New Slab_Section()
                MOD_RC_Slab.Copy_Slab_Sections(MyC1(i), MOD_ConcreteElements.Sections_Slabs(i))
            Next


        End If

        MyXML = New MOD_XmlResults.MyXML_Result

        ' Runs after Cancel as well as after OK, using the concrete code of the first design
        ' section and the project's material lists.
        MyRCsolver.AnalyzeConcreteElementsForAllItems(False, False, MyXML, ConcreteCodes(Project3D.DesignSections(0).ConcCodeIndex), Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)

    End Sub

    ''' <summary>
    ''' Only unit system 2 replaces the strength choices; for any other system the lists keep
    ''' whatever the designer put in them.
    ''' </summary>
    Private Sub UpdateYieldStrengths(ByRef MyI As MODprojectInfo.ProjectInformation)

        If MyI.UnitSystem = 2 Then
            CBX_Fc.Items.Clear()
            CBX_Fc.Items.Add(20)
            CBX_Fc.Items.Add(25)
            CBX_Fc.Items.Add(30)
            CBX_Fc.Items.Add(35)
            CBX_Fc.Items.Add(40)
            CBX_Fc.Items.Add(45)
            CBX_Fc.Items.Add(50)
            CBX_fyRebar.Items.Clear()
            CBX_fyRebar.Items.Add(220)
            CBX_fyRebar.Items.Add(400)
            CBX_fyRebar.Items.Add(500)
        End If

    End Sub

    ''' <summary>
    ''' Each material list is filled in its own Try, so a failure on the concrete list still lets
    ''' the rebar list load, and any error is discarded.
    ''' </summary>
    Private Sub UpdateMaterials1()
        Try
            MOD_Materials.UpdateMaterialList(CBX_ConcMat, Project3D.Concrete)
        Catch ex As Exception

        End Try
        Try
            MOD_Materials.UpdateMaterialList(CBX_RebarMat, Project3D.RebarSteel)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub UpdateShapeLists()
        MOD_Concrete.UploadARebarCBX(Me.CBX_Rx, MOD_Concrete.Rebars, MOD_RCsolver_Calculations.MyRCsolver.RebarStandard, 0)
        MOD_Concrete.UploadARebarCBX(Me.CBX_Ry, MOD_Concrete.Rebars, MOD_RCsolver_Calculations.MyRCsolver.RebarStandard, 0)
    End Sub

    ''' <summary>
    ''' Copies one section into the controls. CBX_Fc and CBX_fyRebar are indexed by the material
    ''' indices only when those are in range, while the material boxes are set without that check.
    ''' </summary>
    Private Sub UpdateMyForm(ByRef W1 As Slab_Section)


        TXT_Name.Text = W1.Name
        TXT_Hf.Text = W1.h
        TXT_C.Text = W1.C
        If W1.ConcMatIndex < CBX_Fc.Items.Count Then CBX_Fc.SelectedIndex = W1.ConcMatIndex
        If W1.RebarMatIndex < CBX_fyRebar.Items.Count Then CBX_fyRebar.SelectedIndex = W1.RebarMatIndex
        CBX_ConcMat.SelectedIndex = W1.ConcMatIndex
        CBX_RebarMat.SelectedIndex = W1.RebarMatIndex

        ' A blank rebar name is shown as a single space. Any exception, for example when Rx has no
        ' element 0, leaves the box text as it was.
        Try
            If W1.Rx(0).Name <> "" Then
                CBX_Rx.Text = W1.Rx(0).Name
            Else
                CBX_Rx.Text = " "
            End If
        Catch ex As Exception

        End Try
        Try
            If W1.Ry(0).Name <> "" Then
                CBX_Ry.Text = W1.Ry(0).Name
            Else
                CBX_Ry.Text = " "
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Only fc_txt from the unit branches reaches the labels, because L_txt and C_txt are
    ''' overwritten just below by UnitD. For a unit system other than 1 or 2 the strength labels
    ''' become empty.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal MyI As MODprojectInfo.ProjectInformation)
        Dim L_txt As String
        Dim H_txt As String
        Dim S_txt As String
        Dim A_txt As String
        Dim C_txt As String
        Dim fc_txt As String = ""
        Dim Pr_txt As String
        Dim Load_u_txt As String
        Dim Load_A_txt As String
        Dim Load_S_txt As String
        Dim Load_I_txt As String


        If MyI.UnitSystem = 1 Then
            L_txt = "ft"
            H_txt = "in^4"
            S_txt = "in^3"
            A_txt = "in^2"
            fc_txt = "ksi"
            Pr_txt = "ksi"
            Load_u_txt = "plf"
            Load_A_txt = "in2/ft"
            Load_I_txt = "in4/ft"
        End If
        If MyI.UnitSystem = 2 Then
            L_txt = "m"
            H_txt = "cm4"
            S_txt = "cm3"
            A_txt = "cm2"
            fc_txt = "MPa"
            Pr_txt = "MPa"
            Load_S_txt = "cm3/m"
            Load_u_txt = "kN/m"
            Load_A_txt = "cm2/m"
            Load_I_txt = "cm4/m"
            C_txt = "cm"
        End If

        L_txt = Project3D.GeneralInfo.UnitD
        C_txt = Project3D.GeneralInfo.UnitD 'Small Distances.

        LAB_H.Text = L_txt
        LAB_C.Text = C_txt
        LAB_Fc1.Text = fc_txt
        LAB_Fc2.Text = fc_txt


    End Sub

    ''' <summary>
    ''' Hide rather than Close ends the modal ShowDialog while the form and MyC1 stay readable by
    ''' the constructor.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Appends a section copied from the last entry, not from the selected one. With three sections
    ''' nextelem is 2, so the new entry sits at index 3 and is named "New-Section3", because + is
    ''' evaluated before &amp;.
    ''' </summary>
    Private Sub BTNNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_New1.Click
        Dim nextelem As Integer
        nextelem = MyC1.GetUpperBound(0)
        ReDim Preserve MyC1(nextelem + 1)
        MyC1(nextelem + 1) = MyC1(nextelem)
        MyC1(nextelem + 1) = New Slab_Section
        MOD_RC_Slab.Copy_Slab_Sections(MyC1(nextelem), MyC1(nextelem + 1))
        MyC1(nextelem + 1).Name = "New-Section" & nextelem + 1
        LST_ConcreteSections.Items.Add(MyC1(nextelem + 1).Name)
        ' Selecting the new row makes later edits in the fields go to it.
        LST_ConcreteSections.SelectedIndex = nextelem + 1
        UpdateMyForm(MyC1(nextelem + 1))

    End Sub


    ''' <summary>
    ''' Works only when at least two sections exist and a row is selected, so the last remaining
    ''' section can never be removed.
    ''' </summary>
    Private Sub BTNdelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Delete1.Click
        Dim NumSegments As Integer
        NumSegments = MyC1.GetUpperBound(0)
        Dim W2 As Integer
        Dim i As Integer
        W2 = LST_ConcreteSections.SelectedIndex
        If NumSegments > 0 AndAlso W2 >= 0 Then
            ' Copy is called on each pair from W2 upward and the top slot is then trimmed. With
            ' four sections and W2 = 1 the pairs are (2,1) and (3,2), then the upper bound drops
            ' to 2. Deleting the final row skips the loop.
            If W2 < NumSegments Then
                For i = W2 To NumSegments - 1
                    MyC1(i + 1).Copy(MyC1(i))
                Next
            End If
            ReDim Preserve MyC1(NumSegments - 1)
            LST_ConcreteSections.Items.RemoveAt(W2)
        End If

    End Sub
    ''' <summary>
    ''' Reads the fields back into W1. Fc and Fy come from the combo box text through implicit
    ''' conversion, and Beff is always 1.0.
    ''' </summary>
    Private Sub GetForm(ByRef W1 As Slab_Section)


        W1.Fc = CBX_Fc.Text
        W1.Fy = CBX_fyRebar.Text
        W1.Name = TXT_Name.Text
        W1.Beff = 1.0
        ' CDbl throws on text that is not numeric, and nothing here catches it.
        W1.h = CDbl(TXT_Hf.Text)

        W1.RebarMatIndex = CBX_RebarMat.SelectedIndex
        W1.ConcMatIndex = CBX_ConcMat.SelectedIndex

        ' C is not read from the fields here; it holds whatever TXT_C_Validating last stored, so d
        ' is h minus that cover.
        W1.d = W1.h - W1.C
        Try
            ' An empty Rx box blanks only the Rx name and leaves Ry as it was. Otherwise both bars
            ' are looked up by designation, and any failure blanks both names.
            If CBX_Rx.Text = "" Then
                W1.Rx(0).Name = " "
            Else
                W1.Rx(0).Name = CBX_Rx.Text
                W1.Ry(0).Name = CBX_Ry.Text
                W1.Rx(0) = RebarFrom(Rebars, W1.Rx(0).Name)
                W1.Ry(0) = RebarFrom(Rebars, W1.Ry(0).Name)
            End If
        Catch ex As Exception
            W1.Rx(0).Name = " "

            W1.Ry(0).Name = " "
        End Try


    End Sub

    ''' <summary>
    ''' Replaces the x bar of the selected working section as soon as a listed designation is
    ''' picked; with no list row or no item chosen nothing changes.
    ''' </summary>
    Private Sub CBX_Rx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Rx.SelectedIndexChanged
        Dim Main_S_index As Integer
        Dim Rebar_Index As Integer
        Dim Rebar_Dsgn As String


        Main_S_index = LST_ConcreteSections.SelectedIndex
        Rebar_Index = CBX_Rx.SelectedIndex
        Rebar_Dsgn = CBX_Rx.SelectedItem

        If Rebar_Index >= 0 AndAlso Main_S_index >= 0 Then
            MyC1(Main_S_index).Rx(0) = RebarFrom(Rebars, Rebar_Dsgn)
        End If

    End Sub

    Private Sub CBX_Ry_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Ry.SelectedIndexChanged
        Dim Main_S_index As Integer
        Dim Rebar_Index As Integer
        Dim Rebar_Dsgn As String


        Main_S_index = LST_ConcreteSections.SelectedIndex
        Rebar_Index = CBX_Ry.SelectedIndex
        Rebar_Dsgn = CBX_Ry.SelectedItem

        If Rebar_Index >= 0 AndAlso Main_S_index >= 0 Then
            MyC1(Main_S_index).Ry(0) = RebarFrom(Rebars, Rebar_Dsgn)
        End If
    End Sub



    ''' <summary>
    ''' Throws a message for empty, non-numeric or negative text. CLng rounds first, so "-0.4"
    ''' becomes 0 and passes.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As System.Object)
        Dim Num1 As Long
        Dim S1 As String
        Dim IsNum As Boolean
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If

        S1 = sender.Text
        IsNum = IsNumeric(S1)
        If Not IsNum Then
            Throw New Exception("Enter a numeric value")
        End If
        If IsNum Then
            Num1 = CLng(sender.Text)
            If Num1 < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empty text is replaced by "0" instead of failing, so a cleared field is stored as zero.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As System.Object)
        Dim S1 As String
        Dim IsNum As Boolean
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            S1 = sender.Text
            IsNum = IsNumeric(S1)
            If Not IsNum Then
                Throw New Exception("Enter a numeric value")
            End If
        End If

    End Sub

    Private Sub TXT_Hf_Validated(sender As Object, e As EventArgs) Handles TXT_Hf.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub

    ''' <summary>
    ''' A valid value is written straight into the selected working section. On failure, focus is
    ''' kept in the box and the message is shown beside it until Validated clears it.
    ''' </summary>
    Private Sub TXT_Hf_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Hf.Validating
        Dim S1 As Double
        Dim Num1 As Double
        Try
            ValidateNumber(sender)
            S1 = sender.Text
            Num1 = TXT_Hf.Text
            If LST_ConcreteSections.SelectedIndex >= 0 Then MyC1(LST_ConcreteSections.SelectedIndex).h = Num1
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_C_Validated(sender As Object, e As EventArgs) Handles TXT_C.Validated
        ErrorProvider1.SetError(sender, "")


    End Sub

    ''' <summary>
    ''' Same flow as for h; this stored C is the one GetForm later subtracts from h to get d.
    ''' </summary>
    Private Sub TXT_C_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_C.Validating
        Dim S1 As Double
        Dim Num1 As Double
        Try

            ValidateNumber(sender)
            S1 = sender.Text
            Num1 = TXT_C.Text
            If LST_ConcreteSections.SelectedIndex >= 0 Then MyC1(LST_ConcreteSections.SelectedIndex).C = Num1
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try


    End Sub


    ''' <summary>
    ''' Renames the section and its list row together. With no selection the index -1 throws, and
    ''' that exception is discarded.
    ''' </summary>
    Private Sub TXT_Name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        Try
            MyC1(LST_ConcreteSections.SelectedIndex).Name = sender.text
            LST_ConcreteSections.Items(LST_ConcreteSections.SelectedIndex) = MyC1(LST_ConcreteSections.SelectedIndex).Name
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Edits are pushed into MyC1 by the validating and change handlers, so switching rows only
    ''' needs to reload the fields from the newly selected section.
    ''' </summary>
    Private Sub LST_ConcreteSections_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_ConcreteSections.SelectedIndexChanged
        Try
            Dim W1 As Integer
            W1 = LST_ConcreteSections.SelectedIndex
            If W1 >= 0 Then UpdateMyForm(MyC1(W1))

            Me.Invalidate()
        Catch ex As Exception

        End Try


    End Sub


    Private Sub CBX_ConcMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ConcMat.SelectedIndexChanged
        ' On Error Resume Next skips any failing statement, for example index -1 when no material
        ' is chosen.
        On Error Resume Next

        CBX_Fc.Text = Project3D.Concrete(CBX_ConcMat.SelectedIndex).Fc

    End Sub

    ''' <summary>
    ''' Stores the material index and its Fc in the selected working section; if the list has no
    ''' selection, both statements fail and are skipped.
    ''' </summary>
    Private Sub CBX_ConcMat_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBX_ConcMat.SelectedValueChanged
        On Error Resume Next

        MyC1(LST_ConcreteSections.SelectedIndex).ConcMatIndex = CBX_ConcMat.SelectedIndex
        MyC1(LST_ConcreteSections.SelectedIndex).Fc = Project3D.Concrete(CBX_ConcMat.SelectedIndex).Fc

    End Sub

    Private Sub CBX_RebarMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_RebarMat.SelectedIndexChanged
        On Error Resume Next


        CBX_fyRebar.Text = Project3D.RebarSteel(CBX_RebarMat.SelectedIndex).Fb
    End Sub

    ''' <summary>
    ''' Same as the concrete handler, storing the steel's Fb as the section's Fy.
    ''' </summary>
    Private Sub CBX_RebarMat_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBX_RebarMat.SelectedValueChanged
        On Error Resume Next
        MyC1(LST_ConcreteSections.SelectedIndex).RebarMatIndex = CBX_RebarMat.SelectedIndex
        MyC1(LST_ConcreteSections.SelectedIndex).Fy = Project3D.RebarSteel(CBX_RebarMat.SelectedIndex).Fb
    End Sub

    ''' <summary>
    ''' Runs only after CBX_Rx_Validating accepts the text. It looks the bar up again, rounds its
    ''' area to three decimals, and discards any failure.
    ''' </summary>
    Private Sub CBX_Rx_Validated(sender As Object, e As EventArgs) Handles CBX_Rx.Validated
        Dim Rx1_Dsgn As String
        Dim S_Index As Integer
        ErrorProvider1.SetError(sender, "")
        Rx1_Dsgn = sender.text
        S_Index = LST_ConcreteSections.SelectedIndex
        Try
            MyC1(S_Index).Rx(0) = RebarFrom(Rebars, Rx1_Dsgn)
            MyC1(S_Index).Rx(0).Ast = Math.Round(MyC1(S_Index).Rx(0).Ast, 3)
        Catch ex As Exception

        End Try

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Accepts the text only if it matches a listed designation, ignoring case; Exit Try skips the
    ''' throw, and a miss reuses the Catch to keep focus and show the error.
    ''' </summary>
    Private Sub CBX_Rx_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBX_Rx.Validating
        Dim S1 As String
        Dim j As Integer
        Dim FondaOK As Integer
        Try

            S1 = sender.Text
            FondaOK = CBX_Rx.Items.Count - 1
            For j = 0 To FondaOK
                If StrComp(S1, CBX_Rx.Items.Item(j), vbTextCompare) = 0 Then Exit Try
            Next
            S1 = "Rebar Designation is not available." & vbCrLf
            S1 = S1 & "Enter Appropriate Rebar Designation."
            Throw New Exception(S1)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Mirror of the Rx handler for the y-direction bar.
    ''' </summary>
    Private Sub CBX_Ry_Validated(sender As Object, e As EventArgs) Handles CBX_Ry.Validated
        Dim Rx1_Dsgn As String
        Dim S_Index As Integer
        ErrorProvider1.SetError(sender, "")
        Rx1_Dsgn = sender.text
        S_Index = LST_ConcreteSections.SelectedIndex
        Try
            MyC1(S_Index).Ry(0) = RebarFrom(Rebars, Rx1_Dsgn)
            MyC1(S_Index).Ry(0).Ast = Math.Round(MyC1(S_Index).Ry(0).Ast, 3)
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Same case-insensitive membership check as for Rx, applied to the Ry list.
    ''' </summary>
    Private Sub CBX_Ry_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBX_Ry.Validating
        Dim S1 As String
        Dim j As Integer
        Dim FondaOK As Integer
        Try

            S1 = sender.Text
            FondaOK = CBX_Ry.Items.Count - 1
            For j = 0 To FondaOK
                If StrComp(S1, CBX_Ry.Items.Item(j), vbTextCompare) = 0 Then Exit Try
            Next
            S1 = "Rebar Designation is not available." & vbCrLf
            S1 = S1 & "Enter Appropriate Rebar Designation."
            Throw New Exception(S1)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
End Class
End Namespace
