' Provides a modal editor for wale supports. It works on a local list, WS, filled from the shared
' WaleSupports list, and writes WS back only when OK is pressed. Picking an entry in LST_Wales
' loads it into the controls through UpdateMyForm. Each control's Click, SelectionChangeCommitted
' or Validated handler then writes its value back into WS at the selected index. The section combo
' lists either hydraulic walers or wale sections, depending on the entry's UseHydraulicWalers
' flag. IsUpdating is raised while that combo is rebuilt. Editing sections from here remaps every
' support's SectionIndex to the new section order.
Imports System.ComponentModel
Namespace DEEPEX2014
Public Class FRM_WaleSupport
    ''' <summary>
    ''' Set True only by OK. After the dialog closes it is also forced True when sections were
    ''' edited, so callers can react even to a cancelled dialog.
    ''' </summary>
    Public GetVals As Boolean

    ''' <summary>
    ''' Working copy of the supports that every handler edits. Positions match LST_Wales.Items one
    ''' to one.
    ''' </summary>
    Dim WS As New List(Of WaleSupport)
    ''' <summary>
    ''' For each entry in WS, the position it had in WaleSupports when the form opened, or -1 for
    ''' entries added here. Deletes keep it in step with WS.
    ''' </summary>
    Public LST() As Integer

    ''' <summary>
    ''' Set when a section editor opened from this form reports changes. These edits go to project
    ''' data directly, not to WS.
    ''' </summary>
    Dim WaleSectionsChangedB As Boolean
    ''' <summary>
    ''' True while the section combo is being refilled, so CBX_WaleSectionChanged ignores commits
    ''' during that time.
    ''' </summary>
    Private IsUpdating As Boolean

    ''' <summary>
    ''' Builds the form and registers its controls into the given XML node. It copies no data and
    ''' shows no dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        InitFormLocale()
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub


    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    ''' <summary>
    ''' Running this constructor runs the whole dialog: it fills WS, shows the form modally and, on
    ''' OK, copies WS back before returning. n is the entry selected first; negative values become
    ''' 0.
    ''' </summary>
    Public Sub New(Optional ByVal n As Integer = 0)
        InitializeComponent()
        InitFormLocale()


        Dim Wnew As New WaleSupport
        ' WS is filled from the shared list here. The reverse Copy after ShowDialog is the only
        ' point where edits reach WaleSupports.
        Wnew.Copy(WaleSupports, WS)
        ' Check To See If The Units Have Changed. If They Have Update The Form
        UpdateMyUnits(Project3D.GeneralInfo)

        PAN_BOX_EXPLAIN.Dock = DockStyle.Fill
        PAN_EXPLAIN_CIRCULAR.Dock = DockStyle.Fill

        ' LST starts as the identity mapping, for example {0, 1, 2} for three supports. With no
        ' supports, ReDim LST(-1) gives an empty array.
        ReDim LST(WS.Count - 1)
        For i = 0 To WS.Count - 1
            LST(i) = i
            LST_Wales.Items.Add(WS(i).Name)
        Next
        ' Setting SelectedIndex raises SelectedIndexChanged, which loads that entry into the
        ' controls before the form appears.
        LST_Wales.SelectedIndex = Math.Max(n, 0)
        ' Blocks until OK or Cancel hides the form, which ends the modal loop.
        Me.ShowDialog()
        If GetVals = True Then
            Wnew.Copy(WS, WaleSupports)
        End If
        ' Section edits are saved even on Cancel, so GetVals reports them, although WS is not
        ' copied back in that case.
        If WaleSectionsChangedB = True Then GetVals = True
    End Sub

    ''' <summary>
    ''' Rebuilds the section combo from the list matching the flag. A blank name is replaced in the
    ''' project data itself by its position, so an unnamed third entry becomes "Wale section 2".
    ''' </summary>
    Private Sub UpdateWaleSecs(ByRef IsHydraulic As Boolean)
        CBX_Section.Items.Clear()
        If IsHydraulic = True Then
            If Project3D.HydraulicWalers IsNot Nothing Then
                For n = 0 To Project3D.HydraulicWalers.Count - 1
                    If Project3D.HydraulicWalers(n).Name = "" Then Project3D.HydraulicWalers(n).Name = "Wale section " & n
                    CBX_Section.Items.Add(Project3D.HydraulicWalers(n).Name)
                Next
            End If
        Else
            UpdateWaleSecs(Project3D.WaleSections)
        End If
    End Sub

    ''' <summary>
    ''' Setting Checked in code raises CheckedChanged, which switches panels, but not Click. Loading
    ''' an entry therefore never writes back into WS. On Error Resume Next lets the remaining fields
    ''' load even if one assignment fails.
    ''' </summary>
    Private Sub UpdateMyForm(ByRef W As WaleSupport)
        On Error Resume Next
        TXT_Name.Text = W.Name
        Select Case W.Type
            Case 0
                RB_Type_Box.Checked() = True
            Case 1
                RB_Type_Circular.Checked() = True
            Case 2
                RB_Type_Circular_FULL.Checked() = True
        End Select
        Select Case W.RadiusType
            Case 0
                RB_Rtype_0.Checked() = True
            Case 1
                RB_Rtype_1.Checked() = True
        End Select
        CBX_BendingType.SelectedIndex = W.BendingType
        TXT_L.Text() = W.L
        TXT_B.Text() = W.B
        TXT_Lv.Text() = W.Lv
        TXT_R.Text() = W.R
        TXT_StiffModifyConc.Text = W.StiffModifyConc
        TXT_StiffModifySteel.Text = W.StiffModifySteel
        TXT_eccMin.Text = W.eccMin
        TXT_eccPercent.Text = W.eccPercent

        ' Wale sections
        IsUpdating = True
        ' The combo is refilled before SectionIndex is applied, because the index refers to
        ' whichever list matches UseHydraulicWalers.
        UpdateWaleSecs(W.UseHydraulicWalers)
        CHK_UseHydraulic.Checked = W.UseHydraulicWalers
        CBX_Section.SelectedIndex = W.SectionIndex
        IsUpdating = False
    End Sub

    ''' <summary>
    ''' Copies the project's length and second unit strings into the unit labels beside the inputs.
    ''' </summary>
    Private Sub UpdateMyUnits(ByRef i As ProjectInformation)
        LAB_L1.Text = i.UnitL
        LAB_L2.Text = i.UnitL
        LAB_L5.Text = i.UnitL
        LAB_L6.Text = i.UnitL
        Label10.Text = i.UnitD
    End Sub

    ''' <summary>
    ''' A Nothing list leaves the combo as the caller left it. Blank names get the same
    ''' position-based default as hydraulic walers.
    ''' </summary>
    Private Sub UpdateWaleSecs(ByRef w As List(Of WaleSection))
        If w Is Nothing Then
            Exit Sub
        End If
        For n = 0 To w.Count - 1
            If w(n).Name = "" Then w(n).Name = "Wale section " & n
            CBX_Section.Items.Add(w(n).Name)
        Next
    End Sub

    ''' <summary>
    ''' Bound to both radius buttons because unchecking one checks the other. The radius panel shows
    ''' only for RadiusType 1.
    ''' </summary>
    Private Sub RB_Rtype_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Rtype_0.CheckedChanged, RB_Rtype_1.CheckedChanged
        Panel_Rad.Visible = RB_Rtype_1.Checked
    End Sub

    ''' <summary>
    ''' Acts only on the button being checked, since the previously checked button also raises
    ''' CheckedChanged as it clears.
    ''' </summary>
    Private Sub RB_Type_Circular_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Type_Circular.CheckedChanged
        If RB_Type_Circular.Checked = True Then
            GRB_BoxType.Visible = False
            GRB_Circular.Visible = True
            PAN_BOX_EXPLAIN.Visible = False
            PAN_EXPLAIN_CIRCULAR.Visible = True
            PAN_Length.Visible = True
            GroupBox5.Visible = True
            PAN_BENDING_TYPE.Visible = True
            PAN_EXPLAIN_CIRC_FULL.Visible = False
        End If
    End Sub

    Private Sub RB_Type_Box_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Type_Box.CheckedChanged
        If RB_Type_Box.Checked = True Then
            GRB_BoxType.Visible = True
            GRB_Circular.Visible = False
            PAN_BOX_EXPLAIN.Visible = True
            PAN_EXPLAIN_CIRCULAR.Visible = False
            PAN_Length.Visible = True
            GroupBox5.Visible = True
            PAN_BENDING_TYPE.Visible = True
            PAN_EXPLAIN_CIRC_FULL.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The full circular type hides the length, GroupBox5 and bending type inputs that the box and
    ''' partial circular types keep visible.
    ''' </summary>
    Private Sub RB_Type_Circular_FULL_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Type_Circular_FULL.CheckedChanged
        If RB_Type_Circular_FULL.Checked = True Then
            GRB_BoxType.Visible = False
            GRB_Circular.Visible = True
            PAN_BOX_EXPLAIN.Visible = False
            PAN_EXPLAIN_CIRCULAR.Visible = False
            PAN_Length.Visible = False
            GroupBox5.Visible = False
            PAN_BENDING_TYPE.Visible = False
            PAN_EXPLAIN_CIRC_FULL.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Hiding a modal form ends ShowDialog, so control returns to the constructor, which then
    ''' copies WS back.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub LST_Wales_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LST_Wales.SelectedIndexChanged
        ' SelectedIndex is -1 while the list is cleared or empty. There is no entry to load then.
        If LST_Wales.SelectedIndex < 0 Then Exit Sub
        UpdateMyForm(WS(LST_Wales.SelectedIndex))
    End Sub

    ''' <summary>
    ''' A new support is named after its index, so with three existing supports it becomes "Wale
    ''' Support 3". Its LST slot is -1 because it has no original position. Selecting it loads its
    ''' default values into the controls.
    ''' </summary>
    Private Sub RBTN_New1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_New1.Click
        On Error Resume Next

        WS.Add(New WaleSupport)
        Dim NewI As Integer = WS.Count - 1
        WS(NewI).Name = "Wale Support " & NewI
        ReDim Preserve LST(NewI)
        LST(NewI) = -1
        LST_Wales.Items.Add(WS(NewI).Name)
        LST_Wales.SelectedIndex = NewI
    End Sub

    Private Sub RBTN_Delete1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Delete1.Click
        On Error GoTo L0

        Dim I As Integer
        I = LST_Wales.SelectedIndex()
        Dim C As Integer = LST_Wales.Items.Count() - 1
        ' C is the last index, so C = 0 means only one support remains. The delete is skipped so
        ' the list never becomes empty.
        If C = 0 Then
            GoTo L0
        End If

        Dim S As New WaleSupport
        ' WS, LST and the list items are each shortened at the same index so their positions stay
        ' aligned.
        S.DeleteWaleSupport(WS, I)
        Array_RemoveItem(LST, I)
        LST_Wales.Items.RemoveAt(I)
L0:
        ' Keeps the selection near the removed entry. With four entries (C = 3), deleting index 3
        ' selects 2, and deleting index 1 selects the entry that moved up into 1.
        LST_Wales.SelectedIndex = Math.Max(Math.Min(I, C - 1), 0)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Click fires only on user action, so Type is written here rather than in CheckedChanged,
    ''' which also fires while a record is loading.
    ''' </summary>
    Private Sub RB_Type_Box_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Type_Box.Click
        On Error GoTo L0
        Dim SL As Integer
        SL = LST_Wales.SelectedIndex


        If (RB_Type_Box.Checked() = True) Then
            WS(SL).Type = 0
        End If


L0:
    End Sub

    Private Sub RB_Type_Circular_Click(sender As Object, e As EventArgs) Handles RB_Type_Circular.Click
        On Error GoTo L0
        Dim SL As Integer
        SL = LST_Wales.SelectedIndex

        If (RB_Type_Circular.Checked() = True) Then
            WS(SL).Type = 1
        End If
L0:
    End Sub

    Private Sub RB_Type_CircularFull_Click(sender As Object, e As EventArgs) Handles RB_Type_Circular_FULL.Click
        On Error GoTo L0
        Dim SL As Integer
        SL = LST_Wales.SelectedIndex

        If (RB_Type_Circular_FULL.Checked() = True) Then
            WS(SL).Type = 2
        End If
L0:
    End Sub


    ''' <summary>
    ''' Runs only after TXT_name_Validating has passed. It repeats the case-insensitive duplicate
    ''' check against every other entry and leaves the name unchanged if a match is found.
    ''' </summary>
    Private Sub TXT_name_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles TXT_Name.Validated

        ErrorProvider1.SetError(CType(sender, Control), "")

        Dim s As String = CType(sender.text, String)
        Dim I As Integer = LST_Wales.SelectedIndex
        Try
            For n As Integer = 0 To LST_Wales.Items.Count - 1
                Dim str As String = CType(LST_Wales.Items(n), String)
                If (0 = StrComp(s, str, CompareMethod.Text) And n <> I) Then
                    Throw New System.Exception("Wale support name already exists." & _
                    " Enter another name.")
                End If
            Next n
            WS(I).Name = s
            ' Change the list view entry.
            Try
                ' The list is rebuilt so the renamed entry shows its new text. Clearing drops the
                ' selection, which the next step restores.
                LST_Wales.Items.Clear()
                For n As Integer = 0 To WS.Count - 1
                    LST_Wales.Items.Add(WS(n).Name)
                Next
            Catch ex As Exception
            End Try
            ' Restoring the index raises SelectedIndexChanged and reloads the controls from WS.
            LST_Wales.SelectedIndex = I
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message())
        End Try
    End Sub

    ''' <summary>
    ''' The comparison ignores case and skips the entry's own row, so "wale a" clashes with another
    ''' entry's "Wale A". Cancelling keeps focus in the box until the name is unique.
    ''' </summary>
    Private Sub TXT_name_Validating(ByVal sender As Object, _
         ByVal e As System.ComponentModel.CancelEventArgs) _
     Handles TXT_Name.Validating

        Dim nPts As Integer = LST_Wales.Items.Count()
        Dim I As Integer
        Dim currIndex As Integer = LST_Wales.SelectedIndex

        Try

            Dim s As String = CType(sender.Text, String)
            Dim existingName As String

            ' Ensure that the name does not already exist.           
            For I = 1 To nPts
                existingName = CType(LST_Wales.Items(I - 1), String)

                If (0 = StrComp( _
                    s.ToUpper(), existingName.ToUpper(), CompareMethod.Text) _
                    And Not currIndex = I - 1) Then
                    Throw New System.Exception("Wale support name must be unique.")
                End If
            Next I

        Catch ex As Exception

            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message())

        End Try

    End Sub

    ''' <summary>
    ''' Stores the user's pick as an index into whichever list the combo currently shows.
    ''' </summary>
    Private Sub CBX_WaleSectionChanged(sender As Object, e As EventArgs) Handles CBX_Section.SelectionChangeCommitted
        ' Sub Section Changed!
        On Error GoTo L0
        If IsUpdating = True Then
            Exit Sub
        End If

        Dim SL As Integer
        Dim Val As Integer
        SL = LST_Wales.SelectedIndex
        Val = CBX_Section.SelectedIndex
        WS(SL).SectionIndex = Val
L0:

    End Sub

    ''' <summary>
    ''' Shared by the four dimension boxes. Any exception from ValidatePositiveNumber cancels the
    ''' focus change and shows its message.
    ''' </summary>
    Private Sub TXT_L_Validating(ByVal sender As Object, _
                          ByVal e As System.ComponentModel.CancelEventArgs) _
                          Handles TXT_L.Validating, TXT_B.Validating, TXT_R.Validating, TXT_Lv.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            ' Cancel the event and select the text to be corrected by the user.
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' If CDbl fails, the stored value stays unchanged. The same pattern is used for B, R and Lv
    ''' below.
    ''' </summary>
    Private Sub TXT_L_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles TXT_L.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim s As String = CType(sender.text, String)
        Dim I As Integer = LST_Wales.SelectedIndex
        Try
            WS(I).L = CDbl(s)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_B_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
       Handles TXT_B.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim s As String = CType(sender.text, String)
        Dim I As Integer = LST_Wales.SelectedIndex
        Try
            WS(I).B = CDbl(s)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_R_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles TXT_R.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim s As String = CType(sender.text, String)
        Dim I As Integer = LST_Wales.SelectedIndex
        Try
            WS(I).R = CDbl(s)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_Lv_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
   Handles TXT_Lv.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim s As String = CType(sender.text, String)
        Dim I As Integer = LST_Wales.SelectedIndex
        Try
            WS(I).Lv = CDbl(s)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RB_Type0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Rtype_0.Click
        On Error GoTo L0
        Dim SL As Integer
        SL = LST_Wales.SelectedIndex

        If (RB_Rtype_0.Checked() = True) Then
            WS(SL).RadiusType = 0
        End If
L0:
    End Sub

    Private Sub RB_Type1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Rtype_1.Click
        On Error GoTo L0
        Dim SL As Integer
        SL = LST_Wales.SelectedIndex

        If (RB_Rtype_1.Checked() = True) Then
            WS(SL).RadiusType = 1
        End If
L0:
    End Sub

    Private Sub CBX_BendingType_Changed(sender As Object, e As EventArgs) Handles CBX_BendingType.SelectionChangeCommitted
        ' Change Beding type
        On Error GoTo L0
        Dim SL As Integer
        Dim Val As Integer
        SL = LST_Wales.SelectedIndex
        Val = CBX_BendingType.SelectedIndex
        WS(SL).BendingType = Val
L0:
    End Sub

    Private Sub TXT_eCC_Validating(ByVal sender As Object, _
                      ByVal e As System.ComponentModel.CancelEventArgs) _
                      Handles TXT_eccPercent.Validating
        Try
            ValidatePositiveNumber(sender)

        Catch ex As Exception

            ' Cancel the event and select the text to be corrected by the user.
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)

        End Try
    End Sub


    ''' <summary>
    ''' Validating checks only that the value is positive, so the upper limit is applied here.
    ''' Entering 150 stores 100 and rewrites the box to "100".
    ''' </summary>
    Private Sub TXT_eCCpercent_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles TXT_eccPercent.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim s As String = CType(sender.text, String)
        Dim I As Integer = LST_Wales.SelectedIndex
        Try
            WS(I).eccPercent = CDbl(s)
            WS(I).eccPercent = Math.Max(WS(I).eccPercent, 0)
            WS(I).eccPercent = Math.Min(WS(I).eccPercent, 100)
            TXT_eccPercent.Text = CStr(WS(I).eccPercent)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_eCCmin_Validating(ByVal sender As Object, _
                     ByVal e As System.ComponentModel.CancelEventArgs) _
                     Handles TXT_eccMin.Validating
        Try
            ' Accepts values from 0 to 10000, and the message uses the project's UnitD label.
            ValidateNumber(sender, 0, 10000, Project3D.GeneralInfo.UnitD)

        Catch ex As Exception

            ' Cancel the event and select the text to be corrected by the user.
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)

        End Try
    End Sub


    Private Sub TXT_eCCmin_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles TXT_eccMin.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim s As String = CType(sender.text, String)
        Dim I As Integer = LST_Wales.SelectedIndex
        Try
            WS(I).eccMin = CDbl(s)
            ' Negative input is raised to 0 and shown back in the box. There is no upper clamp
            ' here beyond the Validating range.
            WS(I).eccMin = Math.Max(WS(I).eccMin, 0)
            TXT_eccMin.Text = CStr(WS(I).eccMin)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_stiffmodify_Validating(ByVal sender As Object, _
                    ByVal e As System.ComponentModel.CancelEventArgs) _
                    Handles TXT_StiffModifyConc.Validating, TXT_StiffModifySteel.Validating
        Try
            ' Both stiffness modifier boxes are percentages limited to 0 through 100.
            ValidateNumber(sender, 0, 100, "%")

        Catch ex As Exception

            ' Cancel the event and select the text to be corrected by the user.
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)

        End Try
    End Sub


    Private Sub TXT_stiffconc_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles TXT_StiffModifyConc.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim s As String = CType(sender.text, String)
        Dim I As Integer = LST_Wales.SelectedIndex
        Try
            ' The clamp repeats the 0–100 range from Validating before echoing the stored value
            ' back into the box.
            WS(I).StiffModifyConc = CDbl(s)
            WS(I).StiffModifyConc = Math.Max(WS(I).StiffModifyConc, 0)
            WS(I).StiffModifyConc = Math.Min(WS(I).StiffModifyConc, 100)
            TXT_StiffModifyConc.Text = CStr(WS(I).StiffModifyConc)
        Catch ex As Exception
        End Try
    End Sub


    Private Sub TXT_stiffsteel_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles TXT_StiffModifySteel.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim s As String = CType(sender.text, String)
        Dim I As Integer = LST_Wales.SelectedIndex
        Try
            WS(I).StiffModifySteel = CDbl(s)
            WS(I).StiffModifySteel = Math.Max(WS(I).StiffModifySteel, 0)
            WS(I).StiffModifySteel = Math.Min(WS(I).StiffModifySteel, 100)
            TXT_StiffModifySteel.Text = CStr(WS(I).StiffModifySteel)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Opens the matching section editor for the current combo choice. Any change reported by the
    ''' editor marks the sections as changed, which drives GetVals after the dialog.
    ''' </summary>
    Private Sub BTN_Edit_Click(sender As Object, e As EventArgs) Handles BTN_Edit.Click
        Dim n As Integer
        n = CBX_Section.SelectedIndex()
        If CHK_UseHydraulic.Checked = True Then
            n = CBX_Section.SelectedIndex()
            Dim hw As New FRM_HydraulicWaler(n)
            If hw.GetValues = True Then
                WaleSectionsChangedB = True
            End If
        Else
            ' Clamps the start index into the wale-section range, so a combo with no selection
            ' (-1) opens the editor at 0.
            n = Math.Min(n, Project3D.WaleSections.Count - 1)
            n = Math.Max(0, n)
            Dim w As New FRM_WaleSections(n)
            If w.ValuesChanged = True Then
                WaleSectionsChangedB = True
                ' Update Wale Supports
                For I As Integer = 0 To WS.Count - 1
                    ' Supports on hydraulic walers index another list and are left as they are.
                    If WS(I).UseHydraulicWalers = True Then GoTo noUpdate
                    ' w.LST(K) holds the old index of the section now at position K. With old
                    ' sections 0, 1, 2 and section 1 deleted, LST is {0, 2}: a support on 2 moves
                    ' to 1, and a support on 1 finds no match and drops to 0.
                    For K As Integer = 0 To w.LST.GetUpperBound(0)
                        If w.LST(K) = WS(I).SectionIndex Then
                            WS(I).SectionIndex = K
                            GoTo noUpdate
                        End If
                    Next
                    WS(I).SectionIndex = 0
noUpdate:
                Next
            End If
        End If
        ' After any edit the combo is refilled and the current support's index is clamped into
        ' range. An index of 5 with three sections selects 2.
        IsUpdating = True
        UpdateWaleSecs(CHK_UseHydraulic.Checked)
        n = WS(LST_Wales.SelectedIndex).SectionIndex
        If CHK_UseHydraulic.Checked = True Then
            n = Math.Min(n, Project3D.HydraulicWalers.Count - 1)
        Else
            n = Math.Min(n, Project3D.WaleSections.Count - 1)
        End If
        n = Math.Max(0, n)
        CBX_Section.SelectedIndex = n
        IsUpdating = False
    End Sub


    ''' <summary>
    ''' Appends each name from an array without clearing the combo or filling in blank names.
    ''' </summary>
    Private Sub UpdateWaleSections(ByRef Wl() As WaleSection)
        ' Update Wales
        Dim i As Integer
        For i = 0 To Wl.GetUpperBound(0)
            CBX_Section.Items.Add(Wl(i).Name)
        Next i
    End Sub
    ''' <summary>
    ''' VoiceOffForForm is set while the form is loaded and cleared when it is hidden, which happens
    ''' on both OK and Cancel.
    ''' </summary>
    Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        VoiceOffForForm = True

    End Sub
    Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If (Me.Visible = False) Then
            VoiceOffForForm = False
        End If

    End Sub

    ''' <summary>
    ''' Bound to Click, so Checked already holds the new state here. SectionIndex resets to 0
    ''' because the old index pointed into the other list.
    ''' </summary>
    Private Sub CHK_UseHydraulic_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseHydraulic.Click
        Dim n = LST_Wales.SelectedIndex
        WS(n).UseHydraulicWalers = CHK_UseHydraulic.Checked
        ' Sections
        IsUpdating = True
        UpdateWaleSecs(CHK_UseHydraulic.Checked)
        WS(n).SectionIndex = 0
        If CBX_Section.Items.Count > 0 Then CBX_Section.SelectedIndex = 0
        IsUpdating = False
    End Sub


End Class
End Namespace
