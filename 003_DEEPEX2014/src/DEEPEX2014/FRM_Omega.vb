' Lets the user enter an omega value for one section of a column element, next to a chart picked
' by reinforcement case. The data constructor copies the element and section into working objects,
' shows the form modally and writes back only if OK was accepted. The Validating handler parses
' the textbox into TempOmega, and the OK handler checks the text is not negative before setting
' GetVals and hiding the form. The combo box index picks which one of six picture boxes is
' visible.
Imports System.Xml
Namespace DEEPEX2014
Public Class FRM_Omega

    ''' <summary>
    ''' Set to True only by the OK handler; the constructor checks it after ShowDialog returns to
    ''' decide whether to write back.
    ''' </summary>
    Public GetVals As Boolean = False
    ''' <summary>
    ''' Working copy of the section being edited, filled from the element by CopySections before the
    ''' dialog opens.
    ''' </summary>
    Private Wtemp As New ConcreteSection(1)
    Private ELtemp As New ConcreteElement(1)

    ''' <summary>
    ''' Holds the last value parsed by the Validating handler; this is the value written back when
    ''' OK is accepted.
    ''' </summary>
    Private TempOmega As Double
    Private TempV As Double
    Private TempMy As Double
    Private TempMz As Double
    Private TempD_H As Double

    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        ' This constructor loads no element or section data and shows no dialog; it only passes
        ' the localized form with the XML document and node to AddControlFormToXml.
        AddControlFormToXml(CType(Me, Form), xDoc, node)

    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(CType(Me, Form))
    End Sub

    Public Sub New(ByRef nW As Integer, ByRef Sec_Ind As Integer, ByRef El_Ind As Integer, ByRef OmegaVal As Double,
                   ByRef v As Double, ByRef mmy As Double, ByRef mmz As Double, ByRef D_H As Double)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        'assign values 
        TempV = v
        TempMy = mmy
        TempMz = mmz
        TempD_H = D_H

        'initialize form
        Update_CBX()
        ' Update_Form sets the combo index, so Update_CBX must fill the items first or index 0
        ' would not exist.
        Update_Form()

        'copy the element and section 
        Copy_Concrete_Elements(Elements_Columns(El_Ind), ELtemp)
        CopySections(ELtemp.Sections(Sec_Ind), Wtemp)

        ' Hiding the form in the OK handler ends this modal call; closing it any other way leaves
        ' GetVals False and changes nothing.
        ShowDialog()

        If GetVals = True Then
            OmegaVal = TempOmega
            ' The section copy must be updated before the two copies below: the section goes into
            ' the element first, then the element into Elements_Columns; reversing them would drop
            ' the new omega.
            Wtemp.omega = TempOmega

            'Copy Elements and sections back to the original structure
            CopySections(Wtemp, ELtemp.Sections(Sec_Ind))
            Copy_Concrete_Elements(ELtemp, Elements_Columns(El_Ind))
        End If
    End Sub

    Private Sub Update_CBX()

        CBX_Case.Items.Clear()

        ' The order of these items is the index order used by CBX_Case_SelectedIndexChanged; the
        ' first three are point cases and the last three continuous, each at 0.05, 0.10 and 0.15.
        CBX_Case.Items.Add("Point reinforcement with h'/h = 0.05, steel B500C")
        CBX_Case.Items.Add("Point reinforcement with h'/h = 0.10, steel B500C")
        CBX_Case.Items.Add("Point reinforcement with h'/h = 0.15, steel B500C")
        CBX_Case.Items.Add("Continuous reinforcement with h'/h = 0.05, steel B500C")
        CBX_Case.Items.Add("Continuous reinforcement with h'/h = 0.10, steel B500C")
        CBX_Case.Items.Add("Continuous reinforcement with h'/h = 0.15, steel B500C")
    End Sub

    Private Sub Update_Form()
        PBX_Point_005.Visible = True
        PBX_Point_010.Visible = False
        PBX_Point_015.Visible = False
        PBX_Contin_005.Visible = False
        PBX_Contin_010.Visible = False
        PBX_Contin_015.Visible = False


        CBX_Case.SelectedIndex = 0

        ' Values are only shown here, rounded to three places, for example 0.12345 shows as "d/h =
        ' 0.123".
        LBL_D_H.Text = "d/h = " & Math.Round(TempD_H, 3)
        LBL_v.Text = "v = " & Math.Round(TempV, 3)
        LBL_My.Text = "my = " & Math.Round(TempMy, 3)
        LBL_Mz.Text = "mz = " & Math.Round(TempMz, 3)

    End Sub

    Private Sub Get_Form()
        TempOmega = CType(TXT_Omega.Text, Double)
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Try
            ' The parse into TempOmega is done by the Validating handler, not here; this check
            ' only blocks negative or non-numeric text.
            ValidatePositiveNumber(TXT_Omega)
        Catch ex As Exception
            ErrorProvider1.SetError(TXT_Omega, ex.Message)
            Return
        End Try
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub CBX_Case_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Case.SelectedIndexChanged


        ' Exactly one picture box is made visible for each index 0 to 5; any other index, such as
        ' -1 with nothing selected, leaves visibility unchanged.
        Select Case CBX_Case.SelectedIndex

            Case 0
                PBX_Point_005.Visible = True
                PBX_Point_010.Visible = False
                PBX_Point_015.Visible = False
                PBX_Contin_005.Visible = False
                PBX_Contin_010.Visible = False
                PBX_Contin_015.Visible = False


            Case 1
                PBX_Point_005.Visible = False
                PBX_Point_010.Visible = True
                PBX_Point_015.Visible = False
                PBX_Contin_005.Visible = False
                PBX_Contin_010.Visible = False
                PBX_Contin_015.Visible = False


            Case 2
                PBX_Point_005.Visible = False
                PBX_Point_010.Visible = False
                PBX_Point_015.Visible = True
                PBX_Contin_005.Visible = False
                PBX_Contin_010.Visible = False
                PBX_Contin_015.Visible = False


            Case 3
                PBX_Point_005.Visible = False
                PBX_Point_010.Visible = False
                PBX_Point_015.Visible = False
                PBX_Contin_005.Visible = True
                PBX_Contin_010.Visible = False
                PBX_Contin_015.Visible = False


            Case 4
                PBX_Point_005.Visible = False
                PBX_Point_010.Visible = False
                PBX_Point_015.Visible = False
                PBX_Contin_005.Visible = False
                PBX_Contin_010.Visible = True
                PBX_Contin_015.Visible = False

            Case 5
                PBX_Point_005.Visible = False
                PBX_Point_010.Visible = False
                PBX_Point_015.Visible = False
                PBX_Contin_005.Visible = False
                PBX_Contin_010.Visible = False
                PBX_Contin_015.Visible = True


        End Select


    End Sub

    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then Throw New System.Exception(
                        "This is a required field")

        Dim Test As String
        Dim isNum As Boolean
        Dim TestVal As Double

        Test = CType(sender.Text, String)

        isNum = IsNumeric(Test)
        If isNum = False Then
            Throw New System.Exception("Enter a numeric value")
        End If
        If isNum = True Then

            ' CDbl keeps the decimals, so "-0.4" stays negative and fails this check.
            TestVal = CDbl(sender.Text)
            ' Zero passes because only values below zero fail, so "0" is accepted and "2.5" is
            ' accepted too.
            If TestVal < 0 Then
                Throw New System.Exception(
                    "Enter a positive value")
            End If
        End If

    End Sub

    Private Sub ValidateNumber(ByVal sender As Object)
        ' Empty text is replaced with "0" rather than rejected, so clearing the box makes the
        ' Validating handler store 0.
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else

            Dim Test As String
            Dim isNum As Boolean

            Test = CType(sender.Text, String)
            isNum = IsNumeric(Test)
            If isNum = False Then
                Throw New System.Exception("Enter a numeric value")
            End If

        End If

    End Sub

    Private Sub TXT_omega_Validated(sender As Object, e As EventArgs) Handles TXT_Omega.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_Omega_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Omega.Validating
        Try
            ValidateNumber(sender)
            Dim Req_Val As Double = CType(sender.Text, Double)
            Dim omegaValue As Double = CType(TXT_Omega.Text, Double)

            TempOmega = omegaValue

        Catch ex As Exception
            ' Cancelling keeps focus in the textbox until the text parses, and TempOmega keeps its
            ' previous value.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

End Class
End Namespace
