' Lets the user pick concrete, steel and timber design codes for the project through a modal
' dialog, and copies the choice to every design section. The second constructor fills the three
' combo boxes and preselects the codes of section nDES. It then blocks on ShowDialog, and applies
' the result only if OK set GetValues. An index list maps each steel combo position back to its
' entry in SteelCodes, because some steel codes are left out of the list.
Imports DEEPEX2014

Namespace DEEPEX2014
Public Class FRM_CodeOptions

    Public GetValues As Boolean
    ''' <summary>
    ''' Builds the form only to register its controls in the localization XML; the combo boxes stay
    ''' empty.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Call MOD_Localization.InitFormLocale(Me)
        Call MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByRef nDES As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Call MOD_Localization.InitFormLocale(Me)

        Call UpdtConcCodes(MOD_Concrete.ConcreteCodes, CBX_ConcreteCode)
        Dim I As Integer
        Dim Lst() As Integer
        Dim SteelIndex As Integer
        Dim UB As Integer
        ReDim Lst(0 To MOD_SteelCodes.SteelCodes.GetUpperBound(0))
        UB = MOD_SteelCodes.SteelCodes.GetUpperBound(0)
        For I = 0 To UB
            Lst(I) = I
        Next

        ' Removals run from the highest entry down, so each lower entry is still at its original
        ' position when it is removed. Afterwards the first positions hold 0, 5, 6.
        Array_RemoveItem(Lst, 11) 'EC8_Fin
        Array_RemoveItem(Lst, 10) 'EC2abisLoadC2 Remove ex 11
        Array_RemoveItem(Lst, 9) 'EC2abisLoadC1 Remove ex 10
        Array_RemoveItem(Lst, 8) 'EC2abisLoadB Remove ex 9
        Array_RemoveItem(Lst, 7) 'EC2abisLoadA Remove ex 8
        Array_RemoveItem(Lst, 4) 'SETRA 2007 REMOVE ex 7
        Array_RemoveItem(Lst, 3) 'FACULTAD_2015 REMOVE ex 4 
        Array_RemoveItem(Lst, 2) 'USER_LEVEL REMOVE ex 3
        Array_RemoveItem(Lst, 1) 'ASDOT_PENN_2007 REMOVE ex 2


        Call UpdtSteelCodes(MOD_SteelCodes.SteelCodes, CBX_SteelCodes, Lst)

        CBX_ConcreteCode.SelectedIndex = Project3D.DesignSections(nDES).ConcCodeIndex
        ' If the section's stored steel code was removed from the list, SteelIndex keeps its
        ' default 0 and the first code is preselected.
        For I = 0 To Lst.GetUpperBound(0) 'Patch to bring back Original Code ID.
            If Lst(I) = Project3D.DesignSections(nDES).SteelCodeIndex Then SteelIndex = I
        Next
        CBX_SteelCodes.SelectedIndex = SteelIndex

        Call UpdtimberCodes(CBX_TimberCodes)
        CBX_TimberCodes.SelectedIndex = Project3D.DesignSections(nDES).TimberCodeIndex
        ' Blocks until OK or Cancel hides the form.
        Me.ShowDialog()

        ' Cancel leaves GetValues False, so no section is changed.
        If GetValues = True Then
            Dim tmpConcCodeIndex As Integer = CBX_ConcreteCode.SelectedIndex
            ' The combo position is translated back through Lst; for example, position 1 gives
            ' steel code 5.
            Dim tmpSteelCodeIndex As Integer = Lst(CBX_SteelCodes.SelectedIndex)
            Dim tmpSupSteelCodeIndex As Integer = tmpSteelCodeIndex

            ' Ultimate support checks can use a different steel code than the members, while the
            ' allowable support code keeps the selected one.
            If tmpSteelCodeIndex = 0 Then tmpSupSteelCodeIndex = 6 'EC3_6_1_1992 (EC3 Sctructrural Eurocode!) used for supports
            If tmpSteelCodeIndex = 35 Or tmpSteelCodeIndex = 25 Or tmpSteelCodeIndex = 30 Then tmpSupSteelCodeIndex = 29 'BS5950_1990 Used in the substructure

            Dim tmpTimberCodeIndex As Integer = CBX_TimberCodes.SelectedIndex
            ' The choice is written to every design section, not only nDES.
            For I = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(I).ConcCodeIndex = tmpConcCodeIndex
                Project3D.DesignSections(I).MySupportConcCodeALL = tmpConcCodeIndex
                Project3D.DesignSections(I).MySupportConcCodeULT = tmpConcCodeIndex
                Project3D.DesignSections(I).MySteelCode = tmpSteelCodeIndex
                Project3D.DesignSections(I).SteelCodeIndex = tmpSteelCodeIndex
                Project3D.DesignSections(I).MySupportSteelCodeALL = tmpSteelCodeIndex
                Project3D.DesignSections(I).MySupportSteelCodeULT = tmpSupSteelCodeIndex
                Project3D.DesignSections(I).TimberCodeIndex = tmpTimberCodeIndex
            Next
        End If

    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetValues = True
        Me.Hide()
    End Sub
    Private Sub UpdtConcCodes(ByRef C() As ConcreteCode, ByRef CB As Windows.Forms.ComboBox)
        CB.Items.Clear()
        For I As Integer = 0 To C.GetUpperBound(0)
            CB.Items.Add(I + 1 & ":" & C(I).Name)
        Next

    End Sub
    Private Sub UpdtSteelCodes(ByRef C() As Steel_Code, ByRef CB As Windows.Forms.ComboBox)
        CB.Items.Clear()
        For I As Integer = 0 To C.GetUpperBound(0)
            CB.Items.Add(I + 1 & ":" & C(I).Name)
        Next

    End Sub
    ''' <summary>
    ''' Items are numbered by combo position, not by their original index in SteelCodes.
    ''' </summary>
    Private Sub UpdtSteelCodes(ByRef C() As Steel_Code, ByRef CB As Windows.Forms.ComboBox, ByRef LST() As Integer)
        CB.Items.Clear()
        For I As Integer = 0 To LST.GetUpperBound(0)
            CB.Items.Add(I + 1 & ":" & C(LST(I)).Name)
        Next

    End Sub
    Private Sub UpdtimberCodes(ByRef CB As Windows.Forms.ComboBox)
        CB.Items.Clear()
        For I As Integer = 0 To TimberCodes.Count - 1
            CB.Items.Add(I + 1 & ":" & TimberCodes(I).Name)
        Next

    End Sub
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    ''' <summary>
    ''' VoiceOffForForm stays True while the form is shown and is cleared when it is hidden.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        VoiceOffForForm = True

    End Sub
    Public Sub Form_VisibleChanged(ByVal sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub
End Class
End Namespace
