' Lets the user edit the project's wall sections in a modal dialog that is opened from inside the
' constructor itself. The constructor first fills the material, sheet-pile, pipe and gallery
' lists. It then copies every entry of Project3D.WallSections into the working array MyW1 and
' shows the section chosen by nWindex. After the dialog closes, it either writes the edited copies
' back to the project and refreshes the design sections, or restores the wall-section counter.
' InitVals stays True throughout setup and is cleared only just before ShowDialog.
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Net.Http.Headers
Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' UserPressedOKB is ByRef, so the caller learns through it whether the edits were accepted. It
    ''' is only ever set to True here, never reset. nWindex must be a valid index into the copied
    ''' sections, because it is used without a check.
    ''' </summary>
    Public Sub New(ByVal RTonly, ByVal nWindex, ByRef UserPressedOKB)

        ' This call is required by the designer.
        InitializeComponent()

        'localizing form
        InitFormLocale()
        SetupWDES(WtypeDES)
        StageCur = Project3D.DesignSections(nSectionCur).StageCur
        InitVals = True
        Call UpdateYieldStrengths()
        Call UpdateMyUnits(Project3D.DesignSections(nSectionCur).MyInfo)
        Dim WT As WallTypeClass
        Dim I, IC As Integer
        SheetPileListOfManufacturers(CBX_SHEET_MAN)
        SheetPileListOfCountries(CBX_SHEET_COUNTRY)
        ' This counter is saved before editing, so a cancelled dialog can put it back to its
        ' starting value.
        InitialWallSectionCounter = Project3D.CounterNextWallSection

        CBX_SHEET_COUNTRY.SelectedIndex = 0
        CBX_SHEET_MAN.SelectedIndex = 0
        UpdateMaterials1(Project3D)
        Call UpdateEUdesignations(Show_EuropeanBeamDimensions)
        UpdateLaggingLists()

        Call UpdatePipeListFromDB(vbTab, CBX_Pipe, Project3D.DesignSections(nDesignSection).SizeStandard)
        Call UpdatePrestressReinf()

        WT = New WallTypeClass
        Call WT.SetDefaultWallTypes(Wtypes1)

        GAL_SoldierPiles.ItemCategories(0).Caption = RB_SoldierPile.Text
        GAL_SoldierPiles.ItemCategories(1).Caption = RB_SheetPile.Text
        GAL_SoldierPiles.ItemCategories(2).Caption = RB_SecantPile.Text
        GAL_SoldierPiles.ItemCategories(3).Caption = RB_TangentPile.Text
        GAL_SoldierPiles.ItemCategories(4).Caption = RB_DiaphragmWall.Text
        GAL_SoldierPiles.ItemCategories(5).Caption = RB_SPTCWall.Text
        GAL_SoldierPiles.ItemCategories(6).Caption = RB_Custom.Text
        GAL_SoldierPiles.ItemCategories(7).Caption = RB_CombinedWall.Text
        If isbasicspw Then
            UpdateGALwallsSPW()

        End If
        Try
            ' If this copy fails, IC keeps its default of 0, and the list loop below still runs
            ' once.
            IC = Project3D.WallSections.GetUpperBound(0)
            ReDim MyW1(IC)


            ' InWindex starts as an identity map, for example 0,1,2 for three sections. It tells
            ' Examine_WallSections which original section each working copy came from.
            ReDim InWindex(IC)
            For I = 0 To IC
                MyW1(I) = New Wall
                ReDim MyW1(I).Diaphragm(0)
                CopyWallSection(Project3D.WallSections(I), MyW1(I), True, True, True)
                InWindex(I) = I
            Next
        Catch ex As Exception
            If ShowDebugMsg Then MsgBox(ex.ToString, , "Error copying wall sections")
            'ok
        End Try
        InitVals = True
        Try
            For I = 0 To IC
                LST.Items.Add(MyW1(I).Name)
            Next
        Catch ex As Exception
            'ok


        End Try

        InitVals = True
        TXT_Dwall.Text = MyW1(nWindex).W
        ' These four values are captured before the list selection and the shape and sheet
        ' updates. They are written back afterwards, so any change those steps make to S, Sact,
        ' Spass and W is undone.
        Dim DAL As Double = MyW1(nWindex).S
        Dim SACT As Double = MyW1(nWindex).Sact
        Dim Spass As Double = MyW1(nWindex).Spass
        Dim TDW As Double = MyW1(nWindex).W
        nLST = nWindex
        LST.SelectedIndex = nLST
        Call UpdateShapeLists()
        CBX_COMB_MAN.SelectedIndex = 0

        InitVals = True
        Try
            CBX_SheetPile1A.Text = MyW1(nWindex).Sheet.Designation
            CBX_SheetPileA.Text = MyW1(nWindex).Sheet.Designation
        Catch ex As Exception

        End Try
        If Not Allow_RT_Wall Then
            RB_RT_Wall.Enabled = False
        End If
        ' In RT-only mode, every other wall type is disabled and RT is checked. Otherwise RT is
        ' disabled, and it is also disabled whenever Allow_RT_Wall is False.
        If RTonly = True Then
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

        TabPageConc.BackColor = Me.BackColor
        TabPage_Lag.BackColor = Me.BackColor
        TabPageGen.BackColor = Me.BackColor
        TabPageSheet.BackColor = Me.BackColor
        TabPageSP.BackColor = Me.BackColor
        TabPageDraw.BackColor = Me.BackColor
        TabPageMultipleReinforcement.BackColor = Me.BackColor
        Me.Invalidate()
        PIC_DRAW.Invalidate()


        MyW1(nWindex).Sact = SACT
        MyW1(nWindex).Spass = Spass
        MyW1(nWindex).S = DAL
        MyW1(nWindex).W = TDW
        TXT_Sact.Text = MyW1(nWindex).Sact
        TXT_Spas.Text = MyW1(nWindex).Spass
        TXT_Dwall.Text = MyW1(nWindex).W
        TXT_Swall.Text = MyW1(nWindex).S
        ' For language 1, these captions and lag-position entries are overwritten with fixed
        ' Italian text after the general localization.
        If LangNumber = 1 Then Label48.Text = "Wel"
        If LangNumber = 1 Then Label82.Text = "Sezione"
        If LangNumber = 1 Then LAB_TopView.Text = "Pianta"
        If LangNumber = 1 Then
            LST_LagPosition.Items.Clear()
            LST_LagPosition.Items.AddRange(New Object() {"Sinistra, esterno", "Sinistra, interno alle flange", "Centro", "Destra, interno alle flange", "Destra, esterno"})
        End If
        Me.Width = 953
        Me.Height = 641

        InitVals = False
        ' ShowDialog blocks here, so everything below runs only after the dialog closes.
        Me.ShowDialog()

        If GetValues Then
            UserPressedOKB = True
            Dim nWin As Integer = LST.SelectedIndex
            ' A SelectedIndex of -1, meaning no selection, is raised to 0, so GetWall always
            ' receives an existing entry.
            nWin = Math.Max(nWin, 0)
            Call GetWall(MyW1(nWin), -1, Project3D)
            WallSectionIndex1 = LST.SelectedIndex

            Try
                ' ReDim Preserve resizes the project array to match the working array while
                ' keeping its existing entries. Each entry is then overwritten by the copy loop.
                ReDim Preserve Project3D.WallSections(MyW1.GetUpperBound(0))
                For I = 0 To MyW1.GetUpperBound(0)
                    CopyWallSection(MyW1(I), Project3D.WallSections(I), True, True, True)
                Next
            Catch ex As Exception

            End Try

            ' Section IDs are examined before the templates and design sections are updated from
            ' the new wall list.
            Call ExamineWallSectionIDs(Project3D.WallSections)
            Project3D.DxLinkWrap.updateWallTemplates(Project3D)
            Try
                Call Examine_WallSections(Project3D.WallSections, Project3D.DesignSections, InWindex, Project3D)
            Catch ex As Exception

            End Try
            ' The bitmaps are refreshed and the design sections are reset before the model is
            ' updated from the wall sections.
            UpdateBitmapsNow(Project3D.DesignSections, True, 0)
            Project3D.ResetALLDesignSections()
            Project3D.UpdateWallSectionsInModel()
        Else
            'reset the counter
            Project3D.CounterNextWallSection = InitialWallSectionCounter
        End If

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Child components are released only on an explicit dispose. MyBase.Dispose runs in both
        ' cases.
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

End Class
End Namespace
