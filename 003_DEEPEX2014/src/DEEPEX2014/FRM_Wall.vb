' Dialog for viewing and editing the project's wall sections. The working constructor copies every
' project wall section into the local MyW1 array and fills the lists and combo boxes. It then
' shows the form modally and, only when GetValues is set on return, writes the edited sections
' back into the project and refreshes the dependent design data. On cancel it only restores the
' wall section counter. The other constructor loads no project data; it writes the form's controls
' and its add-row menu into an XML document.
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_StringFunctions
Imports DEEPEX2014.MOD_BSpline
Imports DEEPEX2014.MOD_REINF
Imports DEEPEX2014.MOD_GEO
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_LibreCalcBridge


Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits System.Windows.Forms.Form
    ' Wall types of the form, the window indices and the copy/section counters (as in FRM_linings).
    Public WallSectionIndex1 As Integer
    Private Wtypes1() As MOD_WallTypeClass.WallTypeClass
    ''' <summary>
    ''' Maps each local section to its original project index; filled as the identity (0,1,2,…) and
    ''' later passed to Examine_WallSections.
    ''' </summary>
    Private InWindex() As Integer
    Private CopyIndex1 As Integer
    ''' <summary>
    ''' Project counter value at opening, restored on cancel so section numbers used while the
    ''' dialog was open are not kept.
    ''' </summary>
    Private InitialWallSectionCounter As Integer
    Public InitWallTypeClass As Integer = -1
    Private Winst As New MOD_WallTemplate.WallInstance
    Private MultGridIsUpdatingB As Boolean = False
    Private StageCur As Integer 'current stage number
    ''' <summary>
    ''' Read after ShowDialog returns; when True the edits are committed to the project, otherwise
    ''' they are discarded.
    ''' </summary>
    Private GetValues As Boolean


    Friend WithEvents GroupBox7FB As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_FIBER As System.Windows.Forms.Panel
    Friend WithEvents LABPPP As System.Windows.Forms.Label
    Friend WithEvents Label9fb As System.Windows.Forms.Label
    Friend WithEvents TXT_FiberPercent As System.Windows.Forms.TextBox
    Friend WithEvents CHK_UseFiber As System.Windows.Forms.CheckBox
    Friend WithEvents LAB_Fc3 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_Fe3 As System.Windows.Forms.TextBox
    Friend WithEvents CBX_PlainConcreteCodeMode As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_PLAINCONCRETEMODE As System.Windows.Forms.Panel
    Friend WithEvents Label9CCCD As System.Windows.Forms.Label
    Private WithEvents TXT_ZxxSheet As Elegant.Ui.TextBox
    Friend WithEvents LAB_SXL10 As System.Windows.Forms.Label
    Friend WithEvents Label11zxx As System.Windows.Forms.Label
    Private WithEvents BTN_ZxxCalc As Elegant.Ui.Button

    ' Tooltips and ErrorProviders:
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents CHK_HasFillerPile As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Only describes the form: adds this form's controls under node, then walks each top-level
    ''' item of the add-row context menu into the returned element.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()

        Dim xElem As Xml.XmlElement
        xElem = AddControlFormToXml(Me, xDoc, node)

        For Each menuTitle As ToolStripMenuItem In CNTM_AddRow.Items
            RecurseToolMenuItemItemXml(menuTitle, xDoc, xElem)
        Next

    End Sub

    ''' <summary>
    ''' nWindex picks the section shown first and must lie within the project's wall section range,
    ''' since MyW1(nWindex) is read without a bounds check; UserPressedOKB is set True only on
    ''' commit and is never cleared here.
    ''' </summary>
    Friend Sub New(ByVal RTonly As Boolean, ByVal nWindex As Integer, ByRef UserPressedOKB As Boolean, Optional ByVal EnableModifySections As Boolean = True)

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()

        'Add any initialization after the InitializeComponent() call
        P3 = Project3D
        Call SetupWDES(WtypeDES)

        Dim i As Integer, j As Integer
        StageCur = P3.DesignSections(nSectionCur).StageCur
        InitVals = True
        UpdateYieldStrengths()

        UpdateMyUnits(P3.DesignSections(nSectionCur).MyInfo)
        SheetPileListOfManufacturers(CBX_SHEET_MAN)
        SheetPileListOfCountries(CBX_SHEET_COUNTRY)
        ' Saved before any editing so cancel can roll it back.
        InitialWallSectionCounter = P3.CounterNextWallSection
        CBX_SHEET_COUNTRY.SelectedIndex = 0
        CBX_SHEET_MAN.SelectedIndex = 0

        PAN_ModifySections.Enabled = EnableModifySections
        If EnableModifySections = False Then
            LST.Enabled = False
        End If

        UpdateMaterials1(P3)
        UpdateEUdesignations(Show_EuropeanBeamDimensions)
        UpdateLaggingLists()
        UpdatePipeListFromDB(Chr(9), CBX_Pipe, P3.DesignSections(nDesignSection).SizeStandard)
        UpdatePrestressReinf()
        Call UpdateVinylLists(CBX_VinylSheets)
        ' The second vinyl combo gets the same entries, in the same order, as the first.
        For i = 0 To CBX_VinylSheets.Items.Count - 1
            CBX_VINYL2.Items.Add(CBX_VinylSheets.Items(i).ToString)
        Next

        UpdateBoltItemList(CBX_Bolts, P3.Bolts)

        'Load Default wall types into the list:
        Dim DefaultTypes As MOD_WallTypeClass.WallTypeClass
        DefaultTypes = New MOD_WallTypeClass.WallTypeClass
        Call DefaultTypes.SetDefaultWallTypes(Wtypes1)

        'SET UP THE GALLERY NAMES OF THE WALL TYPES
        GAL_SoldierPiles.ItemCategories(0).Caption = RB_SoldierPile.Text
        GAL_SoldierPiles.ItemCategories(1).Caption = RB_SheetPile.Text
        GAL_SoldierPiles.ItemCategories(2).Caption = RB_SecantPile.Text
        GAL_SoldierPiles.ItemCategories(3).Caption = RB_TangentPile.Text
        GAL_SoldierPiles.ItemCategories(4).Caption = RB_DiaphragmWall.Text
        GAL_SoldierPiles.ItemCategories(5).Caption = RB_SPTCWall.Text
        GAL_SoldierPiles.ItemCategories(6).Caption = RB_Custom.Text
        GAL_SoldierPiles.ItemCategories(7).Caption = RB_CombinedWall.Text

        If IsBasicSPW Then
            UpdateGALwallsSPW()
        End If

        'Set up a local copy of the wall sections:
        Dim nWS As Integer
        ' For an upper bound of 2, three independent copies are made and InWindex becomes {0,1,2};
        ' Diaphragm is sized before copying. A failure stops the loop, leaving later slots empty,
        ' and is shown only in debug mode.
        Try
            nWS = P3.WallSections.GetUpperBound(0)
            ReDim MyW1(nWS), InWindex(nWS)
            For i = 0 To nWS
                MyW1(i) = New Wall
                ReDim MyW1(i).Diaphragm(0)
                Call CopyWallSection(P3.WallSections(i), MyW1(i), True, True, True)
                InWindex(i) = i
            Next
        Catch ex As Exception
            If ShowDebugMsg Then
                MsgBox(ex.ToString, , "Error copying wall sections")
            End If
        End Try

        If VersionIsMSEWALLOnly Then
            Call SetMSEwallVersionOptions()
            RB_DiaphragmWall.Checked = True
        End If
        'UPDATE MY LISTBOX
        InitVals = True
        Try
            ' Names are added in array order, so a list index is also an index into MyW1.
            For i = 0 To nWS
                LST.Items.Add(MyW1(i).Name)
            Next
        Catch ex As Exception

        End Try

        InitVals = True

        TXT_Dwall.Text = MyW1(nWindex).W

        Dim s As Double
        Dim sact As Double
        Dim spass As Double
        Dim w As Double
        ' Spacing and width are saved before the list selection and shape lists are set up, then
        ' written back below, so any change made while the controls initialise is undone.
        s = MyW1(nWindex).S
        sact = MyW1(nWindex).Sact
        spass = MyW1(nWindex).Spass
        w = MyW1(nWindex).W


        ' nLST is set before SelectedIndex so code reacting to the selection sees the new index.
        nLST = nWindex
        LST.SelectedIndex = nLST
        UpdateShapeLists()
        CBX_COMB_MAN.SelectedIndex = 0
        InitVals = True

        Try
            'update selections
            CBX_SheetPile1A.Text = MyW1(nWindex).Sheet.Designation
            CBX_SheetPileA.Text = MyW1(nWindex).Sheet.Designation
        Catch ex As Exception

        End Try


        If Allow_RT_Wall = False Then
            RB_RT_Wall.Enabled = False
        End If
        ' Reconstituted timber walls can be chosen only in RTonly mode, and only if Allow_RT_Wall
        ' is true; otherwise that option is disabled.
        If RTonly Then
            'Let only reconstituted timber walls be selected.
            RB_SoldierPile.Enabled = False
            RB_Custom.Enabled = False
            RB_DiaphragmWall.Enabled = False
            RB_SecantPile.Enabled = False
            RB_TangentPile.Enabled = False
            RB_SheetPile.Enabled = False
            RB_SPTCWall.Enabled = False
            RB_CombinedWall.Enabled = False
            RB_RT_Wall.Checked = True
        Else
            RB_RT_Wall.Enabled = False
        End If

        TabPageConc.BackColor = MyBase.BackColor
        TabPage_Lag.BackColor = MyBase.BackColor
        TabPageGen.BackColor = MyBase.BackColor
        TabPageSheet.BackColor = MyBase.BackColor
        TabPageSP.BackColor = MyBase.BackColor
        TabPageDraw.BackColor = MyBase.BackColor
        TabPageMultipleReinforcement.BackColor = MyBase.BackColor
        Invalidate()
        PIC_DRAW.Invalidate()  'need to do this twice to update teh drawing


        MyW1(nWindex).Sact = sact
        MyW1(nWindex).Spass = spass
        MyW1(nWindex).S = s
        MyW1(nWindex).W = w

        TXT_Sact.Text = MyW1(nWindex).Sact
        TXT_Spas.Text = MyW1(nWindex).Spass
        TXT_Dwall.Text = MyW1(nWindex).W
        TXT_Swall.Text = MyW1(nWindex).S
        ' Italian captions and lag position entries replace the defaults when LangNumber is 1.
        If LangNumber = 1 Then
            Label48.Text = "Wel"
        End If
        If LangNumber = 1 Then
            Label82.Text = "Sezione"
        End If
        If LangNumber = 1 Then
            LAB_TopView.Text = "Pianta"
        End If
        If LangNumber = 1 Then
            Me.LST_LagPosition.Items.Clear()
            Me.LST_LagPosition.Items.AddRange(New System.Object() {"Sinistra, esterno", "Sinistra, interno alle flange", "Centro", "Destra, interno alle flange", "Destra, esterno"})
        End If

        Me.Width = 953
        Me.Height = 641
        ' Setup ends here, just before the modal display.
        InitVals = False
        Me.ShowDialog()
        If GetValues Then
            UserPressedOKB = True
            ' A missing selection (-1) falls back to section 0 for reading the controls, while
            ' WallSectionIndex1 keeps the raw index, which can be -1.
            j = Math.Max(LST.SelectedIndex, 0)
            Call GetWall(MyW1(j), -1, P3)
            WallSectionIndex1 = LST.SelectedIndex
            Try
                For Each Wi As Wall In MyW1
                    Wi.SetOffsetForTangentOffsetWall()
                Next
            Catch ex As Exception

            End Try

            Try
                ' The project array is resized to the local count, so sections added or removed in
                ' the dialog carry over; Preserve keeps the existing entries before each one is
                ' overwritten by the copy.
                ReDim Preserve P3.WallSections(MyW1.GetUpperBound(0))
                For i = 0 To MyW1.GetUpperBound(0)
                    ' For type index 46 the concrete area is recomputed from the external pipe
                    ' before copying.
                    If MyW1(i).WallTypeClassIndex = 46 Then
                        MyW1(i).ResetConcreteAreaFromExternalPipe()
                    End If
                    Call CopyWallSection(MyW1(i), P3.WallSections(i), True, True, True)
                Next
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.Critical, "Error copying wall sections")
            End Try

            ' After the copy, IDs are checked, templates refreshed, and design sections reconciled
            ' through InWindex; bitmaps, design sections and the model are then rebuilt from the
            ' new data.
            Call ExamineWallSectionIDs(P3.WallSections)
            P3.DxLinkWrap.updateWallTemplates(P3)
            Try
                Call Examine_WallSections(P3.WallSections, P3.DesignSections, InWindex, P3)
            Catch ex As Exception

            End Try

            Call UpdateBitmapsNow(P3.DesignSections, True, 0)

            P3.ResetALLDesignSections()
            P3.UpdateWallSectionsInModel()

        Else
            P3.CounterNextWallSection = InitialWallSectionCounter
        End If

    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on an explicit dispose, not during finalisation.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub


    Friend WithEvents CHK_AutoDimension As System.Windows.Forms.CheckBox

End Class
End Namespace
