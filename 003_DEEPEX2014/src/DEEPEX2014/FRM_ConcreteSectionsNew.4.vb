' Opens a modal editor for concrete sections, for beams or for pile and wall sections, and works
' only on copies until the user confirms. Each constructor fills the material, strength and shape
' lists and copies its source sections into MyC1. It then lists their names, builds one DetailSec
' entry per copy, sets units and the selection, and calls ShowDialog. After the dialog closes, if
' GetVals is set, GetForm stores the on-screen values into the selected copy and every copy is
' written back to the source. MyC1, DetailSec, El_Type, isBeam and nWgeneral are shared with the
' form's other methods, so MyC1 must be filled before DetailSec is built or UpdateMyWaleForm runs.
Imports DEEPEX2014.MOD_OctreeMesh
Imports DEEPEX2014.MOD_rebar
Imports DeepExCloud
Imports Newtonsoft.Json
Imports OpenTK.Graphics.OpenGL
Imports System.ComponentModel
Imports DeepEx


Namespace DEEPEX2014
Partial Public Class FRM_ConcreteSectionsNew
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Edits one section. UB is fixed at 0, so there is exactly one working copy and one list
    ''' entry, and the caller's SEC and ValuesHaveChanged are changed only on confirmation.
    ''' </summary>
    Friend Sub New(ByRef myTYPE As Integer, ByRef SEC As ConcreteSection, ByRef ValuesHaveChanged As Boolean)
        ' This call is required by the designer.
        InitializeComponent()

        InitFormLocale()

        UpdateMaterials1()
        UpdateYieldStrengths(Project3D.GeneralInfo)
        UpdateShapeLists()
        LocalInfo = New ProjectInformation()
        CBX_ShowReinforcement.SelectedIndex = 0
        GroupBox2.Enabled = True ' PROVV
        TXT_Name.Enabled = True

        nWgeneral = myTYPE
        ' A myTYPE of 0 sets isBeam and shows the bottom-rebar panel, and 1 hides that panel. Any
        ' other value leaves El_Type and isBeam as they were.
        Select Case myTYPE
            Case 0
                isBeam = True
                El_Type = 0
                Panel_Rebars_Bot.Visible = True
            Case 1
                El_Type = 1
                Panel_Rebars_Bot.Visible = False
        End Select

        Dim i As Int32
        Dim UB As Int32 = 0

        ReDim MyC1(0 To UB)

        For i = 0 To UB
            ' The copy is always constructed with type 0. CopySections then fills it from SEC, and
            ' El_Type is used only if the caller's SEC is Nothing at write-back.
            MyC1(i) = New ConcreteSection(0)
            CopySections(SEC, MyC1(i))
        Next

        ' This runs after the working copy is made and before the dialog opens, so only the
        ' working copy takes this name until the dialog is confirmed.
        If MyC1(0).Name = "" Then
            MyC1(0).Name = "CIDH"
        End If

        For i = 0 To UB
            LST_ConcreteSections.Items.Add(MyC1(i).Name)
        Next

        Dim aMAT As Integer
        ReDim DetailSec(0 To MyC1.GetUpperBound(0))
        For i = 0 To MyC1.GetUpperBound(0)
            DetailSec(i) = New ConcreteDetailedSection
            aMAT = 0
            ' The first and last sections get 2 and inner ones get 1. For three sections this
            ' gives 2, 1, 2, and with the single copy here index 0 gets 2.
            If i = 0 Or i = MyC1.GetUpperBound(0) Then
                aMAT = 2
            Else
                aMAT = 1
            End If
            DetailSec(i).SetFromConcreteSection(MyC1(i), 0, True, False, True, aMAT, isBeam, MyRCsolver.GeneralMode, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)
        Next

        ' TB is always False, so the New and Delete buttons are always hidden, and single-section
        ' editing offers no add or delete.
        Dim TB As Object = False
        Select Case TB
            Case False
                RBTN_Delete1.Visible = False
                RBTN_New1.Visible = False
        End Select
        TXT_Name.Enabled = True

        UpdateMyWaleForm(MyC1(0))

        Panel_Long_Reinf_Properties.Visible = True
        Panel_Long_Reinf_PropertiesBot.Visible = True
        UpdateMyUnits(Project3D.GeneralInfo)
        ' Gives the list its only entry as the selection before the dialog opens.
        LST_ConcreteSections.SelectedIndex = 0
        ShowDialog()
        ' ShowDialog blocks until the form closes. Only then is GetVals read, and if it is not set
        ' the caller's data stays untouched.
        If GetVals = True Then
            ' SelectedIndex is -1 when nothing is selected. Math.Max turns that into 0, so GetForm
            ' always targets an existing copy.
            GetForm(MyC1(Math.Max(LST_ConcreteSections.SelectedIndex, 0)))
            UB = MyC1.GetUpperBound(0)
            For i = 0 To UB
                ' Every pass copies into the same SEC, so with more than one working copy SEC ends
                ' up holding the last one.
                If SEC Is Nothing Then
                    SEC = New ConcreteSection(El_Type)
                End If
                CopySections(MyC1(i), SEC)
            Next
            ValuesHaveChanged = True
        End If
    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)

    End Sub
    ''' <summary>
    ''' Edits the project's own lists: nW 0 edits Sections_Beams and nW 1 edits
    ''' Project3D.NonHelicalSections. selected_Section_index picks the opening entry and receives
    ''' the final selection.
    ''' </summary>
    Public Sub New(ByRef nW As Integer, ByRef selected_Section_index As Integer)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        MyRCsolver = New RCsolver()
        MyRCsolver.GeneralMode = 1

        UpdateMaterials1()
        UpdateYieldStrengths(Project3D.GeneralInfo)
        UpdateShapeLists()
        LocalInfo = New ProjectInformation
        CBX_ShowReinforcement.SelectedIndex = 0
        nWgeneral = nW
        Dim UB As Int32
        Select Case nW
            Case 0
                UB = Sections_Beams.GetUpperBound(0)
                ReDim MyC1(0 To UB)

                For i As Int32 = 0 To UB
                    MyC1(i) = New ConcreteSection(0)
                    CopySections(Sections_Beams(i), MyC1(i))
                    If MyRCsolver.GeneralMode = 0 Then
                        MyC1(i).UseUserRebars = False
                    End If

                Next
                El_Type = 0
                isBeam = True
                For i As Int32 = 0 To UB
                    LST_ConcreteSections.Items.Add(Sections_Beams(i).Name)
                Next
                Panel_Rebars_Bot.Visible = True
            Case 1

                ' UB is Count - 1, so MyC1 indexes line up one to one with the project list.
                UB = Project3D.NonHelicalSections.Count - 1
                ReDim MyC1(0 To UB)

                For i As Int32 = 0 To UB
                    MyC1(i) = New ConcreteSection(1)
                    CopySections(Project3D.NonHelicalSections(i).getConcreteSection(), MyC1(i))
                Next
                El_Type = 1
                For i As Int32 = 0 To UB
                    LST_ConcreteSections.Items.Add(Project3D.NonHelicalSections(i).getConcreteSection().Name)
                Next

                Panel_Rebars_Bot.Visible = False
        End Select

        Dim aMAT As Integer
        ReDim DetailSec(0 To MyC1.GetUpperBound(0))
        For i As Int32 = 0 To MyC1.GetUpperBound(0)
            DetailSec(i) = New ConcreteDetailedSection
            aMAT = 0
            ' Unlike the other constructors, aMAT stays 0 for every section and the mode argument
            ' is the literal 1.
            DetailSec(i).SetFromConcreteSection(MyC1(i), 0, True, False, True, aMAT, isBeam, 1, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)

        Next
        ' selected_Section_index must be a valid index into MyC1, or this call and the list
        ' selection below fail.
        UpdateMyWaleForm(MyC1(selected_Section_index))

        UpdateMyUnits(Project3D.GeneralInfo)
        LST_ConcreteSections.SelectedIndex = selected_Section_index
        Panel_Long_Reinf_Properties.Visible = True
        Panel_Long_Reinf_PropertiesBot.Visible = True
        ShowDialog()
        If GetVals = True Then
            GetForm(MyC1(Math.Max(LST_ConcreteSections.SelectedIndex, 0)))
            Select Case nW
                Case 0

                    UB = MyC1.GetUpperBound(0)
                    ' ReDim Preserve keeps the existing beam objects. CopySections fills them in
                    ' place, so any other references to those objects see the edits.
                    ReDim Preserve Sections_Beams(UB)
                    For i As Int32 = 0 To UB
                        If Sections_Beams(i) Is Nothing Then
                            Sections_Beams(i) = New ConcreteSection(El_Type)
                            'Update with new section properties
                        End If
                        CopySections(MyC1(i), Sections_Beams(i))
                    Next

                Case 1
                    UB = MyC1.GetUpperBound(0)
                    ' Unlike the beam case, the non-helical list is cleared and rebuilt with new
                    ' objects from the working copies.
                    Project3D.NonHelicalSections.Clear()
                    For i As Int32 = 0 To UB
                        ' Before each copy is converted, SetFcFy applies the project concrete and
                        ' rebar strengths to it.
                        MyC1(i).SetFcFy(Project3D.Concrete, Project3D.RebarSteel)

                        ' The first bottom layer takes its R and N from the first top layer. Both
                        ' RSbot and RStop therefore need at least one entry.
                        MyC1(i).RSbot(0).R = MyC1(i).RStop(0).R
                        MyC1(i).RSbot(0).N = MyC1(i).RStop(0).N

                        MyC1(i).ResetBasedOnExternalCasing(True)
                        Check_Number_of_stirrup_legs(MyC1(i))
                        ' A section with no steel beams left has its HasSteelBeams flag cleared
                        ' before conversion.
                        If MyC1(i).SteelBMS.Count = 0 Then
                            MyC1(i).HasSteelBeams = False
                        End If
                        Project3D.NonHelicalSections.Add(addConcreteSectiontoNonhelical(MyC1(i)))
                    Next
            End Select
            ' Passes the final selection back to the caller through the ByRef argument.
            selected_Section_index = LST_ConcreteSections.SelectedIndex
        End If

    End Sub




    ''' <summary>
    ''' Edits an array of sections supplied by the caller. The name field and GroupBox2 are
    ''' disabled, and add and delete depend on AllowAddDeleteB.
    ''' </summary>
    Public Sub New(ByRef myTYPE As Integer, ByRef selected_Section_index As Integer, ByRef SEC() As Object, ByRef AllowAddDeleteB As Boolean, ByRef ValuesHaveChanged As Boolean)
        ' This call is required by the designer.
        InitializeComponent()

        InitFormLocale()

        UpdateMaterials1()
        UpdateYieldStrengths(Project3D.GeneralInfo)
        UpdateShapeLists()
        LocalInfo = New ProjectInformation()
        CBX_ShowReinforcement.SelectedIndex = 0
        GroupBox2.Enabled = False ' PROVV
        TXT_Name.Enabled = False
        nWgeneral = myTYPE
        Select Case myTYPE
            Case 0
                isBeam = True
                El_Type = 0
                Panel_Rebars_Bot.Visible = True

            Case 1
                El_Type = 1
                Panel_Rebars_Bot.Visible = False
        End Select

        Dim i As Int32
        Dim UB As Int32 = SEC.GetUpperBound(0)
        ReDim MyC1(0 To UB)
        For i = 0 To UB
            MyC1(i) = New ConcreteSection(0)
            CopySections(SEC(i), MyC1(i))
        Next

        For i = 0 To UB
            LST_ConcreteSections.Items.Add(SEC(i).Name)
        Next

        Dim aMAT As Integer
        ReDim DetailSec(0 To MyC1.GetUpperBound(0))
        For i = 0 To MyC1.GetUpperBound(0)
            DetailSec(i) = New ConcreteDetailedSection
            aMAT = 0
            If i = 0 Or i = MyC1.GetUpperBound(0) Then
                aMAT = 2
            Else
                aMAT = 1
            End If
            DetailSec(i).SetFromConcreteSection(MyC1(i), 0, True, False, True, aMAT, isBeam, MyRCsolver.GeneralMode, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)
        Next

        ' Select Case False matches Case AllowAddDeleteB only when that flag is False. In that
        ' case New, Delete and the type dropdown are switched off.
        Select Case False
            Case AllowAddDeleteB
                RBTN_Delete1.Visible = False
                RBTN_New1.Visible = False
                DRP_Type.Enabled = False
        End Select

        UpdateMyWaleForm(MyC1(selected_Section_index))

        Panel_Long_Reinf_Properties.Visible = True
        Panel_Long_Reinf_PropertiesBot.Visible = True
        UpdateMyUnits(Project3D.GeneralInfo)
        LST_ConcreteSections.SelectedIndex = selected_Section_index
        ShowDialog()
        If GetVals = True Then
            GetForm(MyC1(Math.Max(LST_ConcreteSections.SelectedIndex, 0)))
            UB = MyC1.GetUpperBound(0)
            ' Because SEC is ByRef, ReDim Preserve resizes the caller's array and keeps its
            ' leading entries. Any new empty slots are created with El_Type before copying.
            ReDim Preserve SEC(UB)
            For i = 0 To UB
                If SEC(i) Is Nothing Then
                    SEC(i) = New ConcreteSection(El_Type)
                End If
                CopySections(MyC1(i), SEC(i))
            Next
            ValuesHaveChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Sets the unit captions beside the input fields.
    ''' </summary>
    Private Sub UpdateMyUnits(MyI As ProjectInformation)
        Dim unitl As String
        Dim unitlmm As String
        Dim unit4 As String = ""
        Dim unit3 As String
        Dim unitl2 As String
        Dim unitFy As String
        Dim unitFo As String
        Dim unitM As String
        Dim UnitM3 As String
        Dim unitm1 As String
        ' UnitSystem 1 and 2 choose imperial or metric captions. For the labels below, only unit4
        ' keeps its value from here.
        If MyI.UnitSystem = 1 Then
            unitl = "ft"
            unit4 = "in^4"
            unit3 = "in^3"
            unitl2 = "in^2"
            unitFy = "ksi"
            unitFo = "ksi"
            unitM = "plf"
            unitm1 = "in2/ft"
            UnitM3 = "in4/ft"
        End If
        If MyI.UnitSystem = 2 Then
            unitl = "m"
            unit4 = "cm4"
            unit3 = "cm3"
            unitl2 = "cm2"
            unitFy = "MPa"
            unitFo = "MPa"
            Dim unitMf As String
            unitMf = "cm3/m"
            unitM = "kN/m"
            unitm1 = "cm2/m"
            UnitM3 = "cm4/m"
            unitlmm = "mm"
        End If
        ' These assignments run for every unit system and take the length and strength units from
        ' GeneralInfo. So labels using unitl, unitlmm, unitl2 and unitFy always show those values,
        ' whatever the branches set.
        unitl = Project3D.GeneralInfo.UnitD
        unitlmm = Project3D.GeneralInfo.UnitD
        unitl2 = Project3D.GeneralInfo.UnitD + "2"
        unitFy = Project3D.GeneralInfo.UnitFy
        unitFo = Project3D.GeneralInfo.UnitFy


        LAB_A2.Text = unitl2
        Label17.Text = Project3D.GeneralInfo.UnitD
        Label21.Text = Project3D.GeneralInfo.UnitD
        LAB_H.Text = unitl
        LAB_B.Text = unitl
        LAB_Beff.Text = unitl
        LAB_tf.Text = unitl
        LAB_C_b_1.Text = unitlmm
        LAB_C_b_2.Text = unitlmm
        LAB_R.Text = unitl
        LAB_D22.Text = unitl
        LAB_D23.Text = unitl
        LAB_D24.Text = unitl
        LAB_C.Text = unitlmm
        Label71.Text = unit4
        LAB_Fc1.Text = unitFy
        LAB_Fc2.Text = unitFy
    End Sub
    Private Sub UpdateYieldStrengths(ByRef MyI As ProjectInformation)

        ' Only UnitSystem 2 refills the concrete and rebar strength lists. For any other system
        ' they keep whatever items they already had.
        If MyI.UnitSystem = 2 Then
            'm, MPa for units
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
    Private Sub UpdateMaterials1()

        ' Each list has its own Try, so a failure while loading one material list does not stop
        ' the others. Exceptions are discarded without any message.
        Try
            UpdateMaterialList(Me.CBX_ConcMat, Project3D.Concrete)
        Catch ex As Exception
        End Try
        Try
            UpdateMaterialList(Me.CBX_RebarMat, Project3D.RebarSteel)
        Catch ex As Exception
        End Try

        Try
            UpdateMaterialList(Me.CBX_TimberMat, Project3D.Timber)
        Catch ex As Exception
        End Try

        Try
            For Each a In GFRP_Materials
                CBX_GFRP.Items.Add(a.Name)
            Next
        Catch ex As Exception
        End Try
    End Sub
    Private Sub UpdateShapeLists()
        ' The rebar size standard is read from the first design section, so
        ' Project3D.DesignSections needs at least one entry. All three rebar lists use that same
        ' standard.
        Dim SizeStandard As Integer = Project3D.DesignSections(0).SizeStandard

        UploadARebarCBX(CBX_Rbot, MOD_Concrete.Rebars, SizeStandard)

        UploadARebarCBX(CBX_Rtop, MOD_Concrete.Rebars, SizeStandard)

        UploadARebarCBX(CBX_Rv, MOD_Concrete.Rebars, SizeStandard)


        CBX_MAT_TYPE_PRESTRESS.Items.Clear()
        For Each a In PrestressedReinforcements
            CBX_MAT_TYPE_PRESTRESS.Items.Add(a.R.Name)
        Next

        CBX_N_of_stirrup_legs.Items.Clear()
        ' Stirrup legs can be chosen only as 2, 3 or 4.
        CBX_N_of_stirrup_legs.Items.Add(2)
        CBX_N_of_stirrup_legs.Items.Add(3)
        CBX_N_of_stirrup_legs.Items.Add(4)
    End Sub

    ''' <summary>
    ''' The pile section that holds a wall section of this form, picked by its shape (circular,
    ''' hollow circular, octagonal, else rectangular) and filled from it.
    ''' </summary>
    Private Function addConcreteSectiontoNonhelical(ByRef C As ConcreteSection) As Object
        ' Each branch creates the pile section under the wall section's name and then copies its
        ' parameters. Every type not listed falls to the rectangular case.
        Select Case C.Type
            Case ConcreteSection.Section_Type_Circular
                Dim NH As New ConcreteCirSec(C.Name) : NH.ParametrizationFromConcreteSection(C) : Return NH
            Case ConcreteSection.Section_Type_CircularHollow
                Dim NH As New ConcreteCirHoSec(C.Name) : NH.ParametrizationFromConcreteSection(C) : Return NH
            Case ConcreteSection.Section_Type_Octagon
                Dim NH As New ConcreteOctaSec(C.Name) : NH.ParametrizationFromConcreteSection(C) : Return NH
            Case Else
                Dim NH As New ConcreteRecSec(C.Name) : NH.ParametrizationFromConcreteSection(C) : Return NH
        End Select
    End Function



End Class
End Namespace
