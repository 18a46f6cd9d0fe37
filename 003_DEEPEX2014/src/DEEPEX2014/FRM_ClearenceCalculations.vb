' Works out a concrete cover value from two chosen rebar sizes and a set of allowances typed into
' the dialog. The second constructor fills both rebar lists, applies the incoming indices and
' defaults, and shows the dialog modally. After the dialog closes, it copies the selections and
' the converted cover back through its ByRef arguments, but only when OK was pressed after at
' least one calculation. BTN_Estimate_Click does the arithmetic, and BTNOk_Click repeats it so the
' returned cover matches the boxes. The first constructor serves the localization path: it records
' the controls into an XML document and does not show the form.
Namespace DEEPEX2014
Public Class FRM_ClearenceCalculations
    ''' <summary>
    ''' Only BTNOk_Click sets this, so Cancel or closing the window leaves every ByRef argument
    ''' untouched.
    ''' </summary>
    Public GetVals As Boolean = False
    ''' <summary>
    ''' Only BTN_Estimate_Click sets this, so pressing OK without ever calculating returns nothing
    ''' either.
    ''' </summary>
    Public ValuesChanged As Boolean = False
    Dim Selected_Tensile_index As Integer
    Dim Selected_Shear_index As Integer
    ''' <summary>
    ''' Holds the cover computed by BTN_Estimate_Click in the dialog's units; it is converted back
    ''' with ConvDC / ConvDX on return.
    ''' </summary>
    Dim TempC As Double
    Dim DL As Double
    Dim Dw As Double
    Dim Cmin_b As Double
    Dim DCDur_g As Double
    Dim DCDur_st As Double
    Dim DCDur_add As Double
    Dim Cmin_dur As Double
    Dim Cmin As Double
    Dim DCDev As Double
    Dim Cnom As Double
    Dim Rtop As MOD_Concrete.Rebar
    Dim Rv As MOD_Concrete.Rebar

    Dim TempSectionIndex As Integer

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        'called form Designer when translating forms. 
        InitializeComponent()
        InitFormLocale()
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub

    Private Sub InitFormLocale()
        'update controls language
        MOD_Localization.InitFormLocale(Me)
    End Sub

    ''' <summary>
    ''' The caller's variables are in and out parameters, and this call blocks until the dialog is
    ''' hidden.
    ''' </summary>
    Public Sub New(ByRef Tens_Index As Integer, ByRef Shear_index As Integer, ByRef UserC As Double, ByRef Section_index As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        UpdateShapeLists()

        Selected_Tensile_index = Tens_Index
        Selected_Shear_index = Shear_index

        TempC = UserC
        TempSectionIndex = Section_index

        Rtop = Nothing
        Rv = Nothing

        Panel_DL_Dw.Visible = False
        Update_Form()
        UpdateMyUnits(MOD_3D_Project.Project3D.GeneralInfo)
        ' Returns when BTNOk_Click or BTNCancel_Click calls Hide, and the controls can still be
        ' read afterwards.
        Me.ShowDialog()
        If GetVals = True Then
            If ValuesChanged = True Then
                GetForm()
                Tens_Index = Selected_Tensile_index
                Shear_index = Selected_Shear_index
                ' Both conditions are needed, because TempC only holds a computed cover after a
                ' calculation.
                UserC = TempC * MOD_3D_Project.Project3D.GeneralInfo.ConvDC / MOD_3D_Project.Project3D.GeneralInfo.ConvDX
            End If
        End If
    End Sub

    Private Sub UpdateMyUnits(MyI As MODprojectInfo.ProjectInformation)
        Dim Lunit As String
        Dim Local_C_Unit As String
        Dim AreaPerM As String
        Dim Mgt As String
        Dim Ad As String
        Dim Si As String
        Dim Wd As String
        Dim ST As String
        Dim CR As String
        Dim IpsPerM As String

        If MyI.UnitSystem = MODprojectInfo.eUnitSystem.Engish Then
            Lunit = "ft"
            Ad = "in^4"
            Si = "in^3"
            Mgt = "in^2"
            ST = "ksi"    'ksi
            CR = "ksi"
            Wd = "plf"
            AreaPerM = "in2/ft"    'in2/ft
            IpsPerM = "in4/ft"
        End If
        If MyI.UnitSystem = MODprojectInfo.eUnitSystem.S_I Then
            Lunit = "m"
            Ad = "cm4"
            Si = "cm3"
            Mgt = "cm2"
            ST = "MPa"    'Mpa
            CR = "MPa"    'Mpa
            Dim SecModPerM As String = "cm3/m"
            Wd = "kN/m"      'Kn/m
            AreaPerM = "cm2/m"
            IpsPerM = "cm4/m"
            Local_C_Unit = "mm"
        End If
        ' Each cover-related label shows the same unit string.
        LAB_DL.Text = Local_C_Unit
        LAB_Dw.Text = Local_C_Unit
        LAB_Add_Sec_Val.Text = Local_C_Unit
        LAB_AdditionalReduction.Text = Local_C_Unit
        LAB_Min_Clearance.Text = Local_C_Unit
        LAB_SteelCorrosion.Text = Local_C_Unit
        LAD_Dev.Text = Local_C_Unit
    End Sub

    Private Sub Update_Form()
        ' Setting SelectedIndex raises the SelectedIndexChanged handlers, which already load the
        ' bar and its diameter box. The lines below repeat that so Rtop and Rv are set even if the
        ' index does not change.
        CBX_Rtop.SelectedIndex = Selected_Tensile_index
        CBX_Rv.SelectedIndex = Selected_Shear_index

        Dim RTopName As String = CBX_Rtop.SelectedItem
        Dim RVName As String = CBX_Rv.SelectedItem

        Rtop = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, RTopName)
        Rv = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, RVName)

        ' The bar diameter is multiplied by 10 for display, so a D of 1.6 shows as 16.
        TXT_DL.Text = Rtop.D * 10.0
        TXT_Dw.Text = Rv.D * 10.0

        ' The three extra allowances start at 0, the minimum durability clearance at 25 and the
        ' allowed deviation at 10.
        TXT_Add_Sec_Val.Text = 0
        TXT_SteelCorrosion.Text = 0
        TXT_AdditionalReduction.Text = 0
        TXT_Min_Clearance.Text = 25
        TXT_Dev.Text = 10

        Panel_Calculations.Visible = True
        RichTextBox1.Text = "Not Calculated"
    End Sub

    Private Sub UpdateShapeLists()
        ' Both lists are filled with the same arguments.
        MOD_Concrete.UploadARebarCBX(CBX_Rtop, MOD_Concrete.Rebars, MyRCsolver.RebarStandard, 0)
        MOD_Concrete.UploadARebarCBX(CBX_Rv, MOD_Concrete.Rebars, MyRCsolver.RebarStandard, 0)
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' Hide ends the modal loop without disposing the form, so the constructor can still read
        ' the controls afterwards.
        ' After a Calculate, the cover is worked out again from what the boxes now hold, so the
        ' bars and the cover returned agree. Text that is not a number keeps the dialog open.
        If ValuesChanged = True Then
            ' CDbl throws on text that is not a number. Exiting here leaves GetVals False and the
            ' dialog open.
            Try
                BTN_Estimate_Click(sender, e)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Clearance")
                Exit Sub
            End Try
        End If
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Only the bar indices are read here; the cover comes from TempC.
    ''' </summary>
    Private Sub GetForm()
        Selected_Tensile_index = CBX_Rtop.SelectedIndex
        Selected_Shear_index = CBX_Rv.SelectedIndex
    End Sub

    ''' <summary>
    ''' Worked example with bar diameters of 16 and 8, zero allowances, 25 and 10: Cmin = max(16,
    ''' 0+0+0+25) = 25, then max(25, 10) = 25, Cnom = 35, and C = 35 + 8 + 16/2 = 51.
    ''' </summary>
    Private Sub BTN_Estimate_Click(sender As Object, e As EventArgs) Handles BTN_Estimate.Click
        Dim RTopName As String = CBX_Rtop.SelectedItem
        Dim RVName As String = CBX_Rv.SelectedItem
        Rtop = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, RTopName)
        Rv = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, RVName)
        ' Both diameter boxes are rewritten from the selected bars, so a hand edit of them is
        ' discarded before they are read.
        TXT_DL.Text = Rtop.D * 10
        DL = CDbl(TXT_DL.Text)
        TXT_Dw.Text = Rv.D * 10
        Dw = CDbl(TXT_Dw.Text)

        ' The bond minimum is taken as equal to the top bar diameter.
        Cmin_b = CDbl(TXT_DL.Text)
        DCDur_g = CDbl(TXT_Add_Sec_Val.Text)
        DCDur_st = CDbl(TXT_SteelCorrosion.Text)
        DCDur_add = CDbl(TXT_AdditionalReduction.Text)
        Cmin_dur = CDbl(TXT_Min_Clearance.Text)

        Dim TempCContam As Double = DCDur_g + DCDur_st + DCDur_add + Cmin_dur
        Cmin = System.Math.Max(Cmin_b, TempCContam)
        ' Whatever the inputs, the minimum cover never drops below 10.
        Cmin = System.Math.Max(Cmin, 10.0)
        Dim DimText As String
        DimText = "Cmin = " & Cmin & vbCrLf

        DCDev = CDbl(TXT_Dev.Text)

        Cnom = Cmin + DCDev
        DimText = DimText & "Cnom = Cmin + DCDev= " & Cnom & vbCrLf

        ' Adds the full stirrup diameter and half the top bar diameter to the nominal cover.
        TempC = Cnom + Dw + DL / 2.0
        DimText = DimText & "C = Cnom + Dw + DL / 2 = " & TempC & vbCrLf

        Panel_Calculations.Visible = True
        RichTextBox1.Text = DimText
        ValuesChanged = True
    End Sub

    ''' <summary>
    ''' SelectedIndex is -1 when the list has no selection, and the check skips the bar lookup in
    ''' that case.
    ''' </summary>
    Private Sub CBX_Rtop_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Rtop.SelectedIndexChanged
        Dim index As Integer = -1
        Dim UDTindex As Integer = TempSectionIndex
        index = CBX_Rtop.SelectedIndex
        Dim nr As String = CBX_Rtop.SelectedItem
        If index >= 0 Then
            Rtop = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, nr)
            TXT_DL.Text = Rtop.D * 10
        End If


    End Sub


    ''' <summary>
    ''' Mirrors the top bar handler for the shear bar and its diameter box.
    ''' </summary>
    Private Sub CBX_Rv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Rv.SelectedIndexChanged

        Dim index As Integer = -1
        Dim UDTindex As Integer = TempSectionIndex
        index = CBX_Rv.SelectedIndex
        Dim nr As String = CBX_Rv.SelectedItem
        If index >= 0 Then
            Rv = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, nr)
            TXT_Dw.Text = Rv.D * 10
        End If

    End Sub


End Class
End Namespace
