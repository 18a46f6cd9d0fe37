' Runs a modal dialog for editing one wall of a design section, or one wall element when the last
' constructor flag is set. The constructor fills the controls from the project and calls
' ShowDialog itself, so callers only construct the form. When Getvalues is True after the dialog
' closes, it writes the values back and then re-examines neighbouring walls, stages, gravity (RT)
' walls, wale beams and supports. Fields set before the dialog opens (nDS, MyWindex, XwallInitial,
' Wtemp, WtempI, Rtemp) are read again after it closes. DrawToWalLToBMP redraws the section
' preview into bmpGEN.
Namespace DEEPEX2014


Partial Public Class FRM_QuickWall
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' nW1 is a wall index, or a wall element index when OptionEditWallElementB1 is True.
    ''' ItemsChangedB is an output: it receives UserChangedVals and is forced to True whenever the
    ''' edits are applied.
    ''' </summary>
    Public Sub New(ByRef nDSinput As Integer, ByRef nW1 As Integer, ByRef ItemsChangedB As Boolean, ByRef OptionEditWallElementB1 As Boolean)


        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Runs after InitializeComponent because it sets text on controls that must already exist.
        InitFormLocale()

        Dim PrjTemp As Project3D_Deep = Project3D
        ' A blank preview bitmap sized to the picture box; DrawToWalLToBMP replaces and disposes
        ' it on each redraw.
        bmpGEN = New Bitmap(PIC_Draw1.Width, PIC_Draw1.Height)

        Dim nDSV = nDSinput

        ' Keeps the index as passed, because nDSV is remapped to the parent section on the next
        ' step; only the IsCalculated check uses this original index.
        nDSinitial = nDSinput

        ' Reads and writes from here on go to the parent design section returned by GetMyDSparent,
        ' not to the section index the caller passed.
        nDSV = GetMyDSparent(PrjTemp.DesignSections, nDSV)
        ' Stage count taken before the dialog; GetWall receives it after the dialog closes.
        Dim nStg = PrjTemp.DesignSections(nDSV).GetNumberOfStages
        OptionEditWallElementB = OptionEditWallElementB1

        ' Every length label shows the parent section's length unit; LAB_DX1 shows the
        ' project-wide UnitD instead.
        LAB_L2.Text = PrjTemp.DesignSections(nDSV).ProjectInfo.UnitL
        LAB_L3.Text = PrjTemp.DesignSections(nDSV).ProjectInfo.UnitL
        LAB_L7.Text = PrjTemp.DesignSections(nDSV).ProjectInfo.UnitL
        LAB_L9.Text = PrjTemp.DesignSections(nDSV).ProjectInfo.UnitL
        LAB_L10.Text = PrjTemp.DesignSections(nDSV).ProjectInfo.UnitL
        LAB_L11.Text = PrjTemp.DesignSections(nDSV).ProjectInfo.UnitL
        LAB_L12.Text = PrjTemp.DesignSections(nDSV).ProjectInfo.UnitL
        LAB_L13.Text = PrjTemp.DesignSections(nDSV).ProjectInfo.UnitL

        LAB_L16.Text = PrjTemp.DesignSections(nDSV).ProjectInfo.UnitL
        LAB_L18.Text = PrjTemp.DesignSections(nDSV).ProjectInfo.UnitL
        LAB_L19.Text = PrjTemp.DesignSections(nDSV).ProjectInfo.UnitL

        Label11.Text = PrjTemp.DesignSections(nDSV).ProjectInfo.UnitL

        LAB_DX1.Text = Project3D.GeneralInfo.UnitD


        ' When LangNumber is 1, these captions are replaced with Italian text.
        If LangNumber = 1 Then
            BTN_Slave_MainWall.Text = "Paratia principale (master)"
            BTN_Slave_ElementMaster.Text = "Rivestimento rigido collegato alla paratia principale (master)"
            BTN_Slave_ElementsSlave.Text = "Rivestimento rigido collegato come slave alla paratia master"
            TabControl2.TabPages(0).Text = "Generale"
            TabControl2.TabPages(1).Text = "Avanzate"
        End If

        nDS = nDSV

        ' False edits staging wall nW1; True edits wall element nW1 and uses the else branch
        ' layout.
        If OptionEditWallElementB1 = False Then

            ' nSec indexes the regular wall list or the RT wall list, depending on the wall's
            ' UseRT_Wall flag, and becomes the combo box selection.
            If PrjTemp.DesignSections(nDSV).UseRT_Wall(nW1) = False Then nSec = PrjTemp.DesignSections(nDSV).MyWallIndex(nW1) Else nSec = PrjTemp.DesignSections(nDSV).MyRT_WallIndex(nW1)

            CHK_WallIsPermeable.Visible = True

            ' The original X position is kept so that ExamineWallItems can compare it with the
            ' edited position after the dialog.
            XwallInitial = PrjTemp.DesignSections(nDSV).Staging(nW1).MyWall.X
            MyWindex = nW1

            UpdateMyWallForm(PrjTemp.DesignSections(nDSV).Staging(nW1).MyWall, PrjTemp.DesignSections(nDSV).MyWallIndex(MyWindex),
                PrjTemp.DesignSections(nDSV).MyRT_WallIndex(MyWindex), MyWindex, PrjTemp)

            If PrjTemp.DesignSections(nDSV).ShapeType = DSShape.Covent Then GRB_TOLERANCES.Enabled = True
            Dim CurrentStage = PrjTemp.DesignSections(nDSV).StageCur
            ' Shows the flag for the current stage only, but on OK the checkbox value is written
            ' to every stage.
            CHK_IncludeWallDL.Checked = PrjTemp.DesignSections(nDSV).Staging(MyWindex).S(CurrentStage).IncludeWallWeight

            ' Wtemp receives a copy of the wall section; the wall type controls and the preview
            ' are then set from it.
            CopyWallSection(PrjTemp.DesignSections(nDSV).GetWallSection(nW1, PrjTemp), Wtemp, True, True, True)

            UpdateWallList(CHK_UseRT.Checked)
            RB_WallType_CheckedChanged(Wtemp)


            EfgGroupBox7.Enabled = PrjTemp.DesignSections(nDSV).UseSprings

            CHK_UseRT.Enabled = Enable_RT_Wall


            If Enable_PILE_ABUTMENTS = True Then
                CHK_UseRT.Enabled = True
            End If

            GRB_UndrainedSu.Visible = PrjTemp.DesignSections(nDSV).UseConventional
            CHK_UseRT.Visible = Enable_RT_Wall
            TXT_Wnd.Enabled = PrjTemp.DesignSections(nDSV).UseConventional


            ' Snapshot of each wall's UseRT_Wall flag for indices 0 through GetNumberOfWalls
            ' inclusive. The loop below writes the flags back after CHK_UseRT and CBX_Wall are
            ' set, so any flag change made while setting those controls is undone.
            Dim isRTlist(PrjTemp.DesignSections(nDSV).GetNumberOfWalls) As Boolean
            For inw = 0 To PrjTemp.DesignSections(nDSV).GetNumberOfWalls
                isRTlist(inw) = PrjTemp.DesignSections(nDSV).UseRT_Wall(inw)
            Next


            If PrjTemp.DesignSections(nDSV).Staging(nW1).MyWall.UseRT_Wall = True Then CHK_UseRT.Checked = True
            CBX_Wall.SelectedIndex = nSec

            For inw = 0 To PrjTemp.DesignSections(nDSV).GetNumberOfWalls
                PrjTemp.DesignSections(nDSV).Staging(inw).MyWall.UseRT_Wall = isRTlist(inw)
            Next


            ' The selection is set again after the flags are restored.
            CBX_Wall.SelectedIndex = nSec


            ' Resizes the form so the OK button ends 30 pixels above the bottom edge.
            Height = BTNok.Top + BTNok.Height + 30

            ' For wall type 6 the label shows the first user beam's t rounded to 3 decimals; any
            ' exception leaves the label unchanged.
            Try
                If Wtemp.WallType = 6 Then LAB_EQT.Text = Math.Round(Wtemp.UserBeams(0).t, 3)
            Catch ex As Exception

            End Try


            If PrjTemp.DesignSections(nDS).ShapeType = DSShape.Covent Then EfgGroupBox7.Enabled = False



            If PrjTemp.DesignSections(nDSinitial).IsCalculated = True Then BTN_ShowCalcs.Visible = True

            CHK_WallIsPermeable.Checked = PrjTemp.DesignSections(nDSV).Water(nW1).AllowFlowThroughWall

            ' The stored value is offset by one, so a stored -1 selects item 0 and a stored 0
            ' selects item 1.
            CBX_EmbankPiles.SelectedIndex = PrjTemp.DesignSections(nDSV).EmbankmentEffectOnPiles + 1

            ' The quay-wall-only version always forces the RT option on and hides its checkbox;
            ' the MSE-only version shows it.
            If VersionIsQuayWallOnly = True Then
                CHK_UseRT.Checked = True
                CHK_UseRT.Visible = False
            End If

            If VersionIsMSEWALLOnly = True Then
                CHK_UseRT.Visible = True
            End If


            If OptionEditWallElementB = True Then
                DrawToWalLToBMP(Project3D.WallSections(iSec), WtempI)
            Else
                If CHK_UseRT.Checked = True Then

                    Try
                        ' Clamps the RT section index to 0 through Count-1. For example, index 5
                        ' with 3 sections becomes 2. With no sections Min gives -1, then Max gives
                        ' 0, and the copy below may throw; that exception is ignored.
                        PrjTemp.DesignSections(nDSV).Staging(nW1).MyWall.MyRT_WallIndex = Math.Min(PrjTemp.DesignSections(nDSV).Staging(nW1).MyWall.MyRT_WallIndex, PrjTemp.RT_WallSections.Count - 1)
                        PrjTemp.DesignSections(nDSV).Staging(nW1).MyWall.MyRT_WallIndex = Math.Max(PrjTemp.DesignSections(nDSV).Staging(nW1).MyWall.MyRT_WallIndex, 0)
                        Copy_RT_Wall(PrjTemp.DesignSections(nDSV).Staging(nW1).RT_Wal, Rtemp)
                    Catch ex As Exception
                    End Try

                End If

                DrawToWalLToBMP(Wtemp, WtempI)
            End If

            ' Cleared only now, just before the modal dialog opens.
            IsInitializing = False
            ' Blocks until the user closes the form; everything after this line runs on the values
            ' left in the controls and fields.
            ShowDialog()

            ItemsChangedB = UserChangedVals

            If Getvalues = True Then
                ItemsChangedB = True

                ' Inclination is set both before the first GetWall, which fills the working copies
                ' WtempI and Rtemp, and again before the second GetWall, which fills the staging
                ' wall itself.
                PrjTemp.DesignSections(nDSV).Staging(nW1).MyWall.WallIsInclined = CHK_WallIsInclined.Checked
                PrjTemp.DesignSections(nDSV).Staging(nW1).MyWall.BetaWall = TXT_BetaWall.Text

                GetWall(WtempI, Rtemp, nW1, nStg, PrjTemp.DesignSections(nDSV), False)

                For i = 0 To PrjTemp.DesignSections(nDSV).GetNumberOfStages
                    PrjTemp.DesignSections(nDSV).Staging(MyWindex).S(i).IncludeWallWeight = CHK_IncludeWallDL.Checked
                Next


                ' Allowed rise of the wall top above the section top: 10 in metric, 3 for unit
                ' systems ordered after metric. The section top rises by this step once, not up to
                ' the wall top. For example, section top 0 and wall top 12 in metric gives a new
                ' section top of 10.
                Dim maxwallB As Double = 10

                If PrjTemp.GeneralInfo.UnitSystem > eUnitSystem.metric Then maxwallB = 3

                If PrjTemp.DesignSections(nDSV).Staging(nW1).MyWall.Top > PrjTemp.DesignSections(nDSV).ProjectInfo.Top + maxwallB Then

                    PrjTemp.DesignSections(nDSV).ProjectInfo.Top += maxwallB

                End If

                ' Bitmaps are refreshed between the two GetWall calls, before the permeability and
                ' inclination values are written to the staging wall.
                UpdateBitmapsNow(PrjTemp.DesignSections, False, nDSV)

                PrjTemp.DesignSections(nDSV).Staging(nW1).Water.AllowFlowThroughWall = CHK_WallIsPermeable.Checked

                PrjTemp.DesignSections(nDSV).Staging(nW1).MyWall.WallIsInclined = CHK_WallIsInclined.Checked
                PrjTemp.DesignSections(nDSV).Staging(nW1).MyWall.BetaWall = TXT_BetaWall.Text

                GetWall(PrjTemp.DesignSections(nDSV).Staging(nW1).MyWall, PrjTemp.DesignSections(nDSV).RT_Wal(nW1), nW1, nStg, PrjTemp.DesignSections(nDSV), True)

                'Backfill stuff:
                PrjTemp.DesignSections(nDSV).ExamineWallItems(PrjTemp.DesignSections(nDSV).Staging(nW1).MyWall, nW1, XwallInitial, False, True, Project3D, nDSV)

                '---------------------------------------------------


                If PrjTemp.DesignSections(nDSV).GetNumberOfWalls > 0 Then

                    '---------------------------------------------------
                    If nW1 < PrjTemp.DesignSections(nDSV).GetNumberOfWalls Then
                        ' The walls on either side of the edited wall are re-examined at their
                        ' current X, and their RT flags are reset from the snapshot taken before
                        ' the dialog.
                        Dim Nextwall = nW1 + 1
                        Dim NextWindex = PrjTemp.DesignSections(nDSV).MyWallIndex(Nextwall)

                        PrjTemp.DesignSections(nDSV).ExamineWallItems(PrjTemp.DesignSections(nDSV).MyWall(Nextwall), Nextwall, PrjTemp.DesignSections(nDSV).MyWall(Nextwall).X, False, True, Project3D, nDSV)
                        PrjTemp.DesignSections(nDSV).Staging(Nextwall).MyWall.UseRT_Wall = isRTlist(Nextwall)

                    End If

                    '---------------------------------------------------
                    If nW1 > 0 Then
                        Dim Nextwall = nW1 - 1
                        Dim NextWindex = PrjTemp.DesignSections(nDSV).MyWallIndex(Nextwall)
                        PrjTemp.DesignSections(nDSV).ExamineWallItems(PrjTemp.DesignSections(nDSV).MyWall(Nextwall), Nextwall, PrjTemp.DesignSections(nDSV).MyWall(Nextwall).X, False, True, Project3D, nDSV)
                        PrjTemp.DesignSections(nDSV).Staging(Nextwall).MyWall.UseRT_Wall = isRTlist(Nextwall)
                    End If

                End If

                'Stage changes :
                Recheck_Stages(PrjTemp.DesignSections(nDSV).ProjectInfo, PrjTemp.DesignSections(nDSV), Project3D)
                ' Stage items are rechecked for the edited wall here; the RT block below rechecks
                ' them again for every wall.
                Recheck_StagesAndItems(PrjTemp.DesignSections(nDSV), nW1, Project3D)

                ' For each RT wall, two suggestions may be offered: examining stresses at the back
                ' edge when the current stage surface is inclined (Alp not 0), and a base friction
                ' of 66% when the value is at or below 1%.
                For iWall = 0 To PrjTemp.DesignSections(nDSV).GetNumberOfWalls
                    If PrjTemp.DesignSections(nDSV).UseRT_Wall(iWall) = True Then

                        Dim Alp As Double = 0

                        ' CurrentStage was captured before the dialog opened, so the surface check
                        ' uses the stage that was current at that time.
                        If SingleStageSurfaceAlpha(Alp, PrjTemp.DesignSections(nDSV).Staging(iWall).S(CurrentStage), True) = True Then
                            If Not Alp = 0 Then
                                Dim RWi = PrjTemp.DesignSections(nDSV).Staging(iWall).MyWall.MyRT_WallIndex
                                If Project3D.RT_WallSections(RWi).UseDriveAtBackEdge = False Then

                                    Dim strM As String = "For a non-horizontal surface it is recommended that you also examine stresses at the back edge of the gravity wall." & vbNewLine

                                    strM = strM & "Would you like the program to examine this?"

                                    If MsgBox(strM, MsgBoxStyle.YesNo, MyProgName & ": Analysis suggestion") = MsgBoxResult.Yes Then
                                        Project3D.RT_WallSections(RWi).UseDriveAtBackEdge = True
                                    End If

                                End If

                            End If

                        End If

                        If PrjTemp.DesignSections(nDSV).Staging(iWall).MyWall.BaseDeltaPercent <= 1 Then
                            Dim Strt = "The gravity wall base interface friction is set to smaller than 1%. Would you like us to assume 66%"

                            If MsgBox(Strt, MsgBoxStyle.YesNo, MyProgName & ": Analysis suggestion") = MsgBoxResult.Yes Then
                                PrjTemp.DesignSections(nDSV).Staging(iWall).MyWall.BaseDeltaPercent = 66
                            End If

                        End If

                    End If

                Next

                'CHECK RT walls too
                If PrjTemp.DesignSections(nDSV).GetNumberOfWalls > 0 Then
                    ' GetNumberOfWalls is used as the last index in these loops, so this block
                    ' runs only when that value is above zero. Each RT wall's staging copy is
                    ' refreshed from the project section, its path is set, and helical pile plates
                    ' are regenerated.
                    For iWall = 0 To PrjTemp.DesignSections(nDSV).GetNumberOfWalls

                        If PrjTemp.DesignSections(nDSV).UseRT_Wall(iWall) = True Then
                            Dim RT_I = PrjTemp.DesignSections(nDSV).Staging(iWall).MyWall.MyRT_WallIndex

                            Copy_RT_Wall(Project3D.RT_WallSections(RT_I), PrjTemp.DesignSections(nDSV).Staging(iWall).RT_Wal)

                            Set_RT_WallPath(PrjTemp.DesignSections(nDSV).Staging(iWall).RT_Wal, PrjTemp.DesignSections(nDSV).Staging(iWall).MyWall, PrjTemp.DesignSections(nDSV).ProjectInfo, Project3D)

                            For Each item In PrjTemp.DesignSections(nDSV).Staging(iWall).RT_Wal.Piles
                                If item.MyPile.IsHelical Then item.MyPile.MyPile.GeneratePlatePositions(Project3D.HelicalAnchors)
                            Next

                        End If

                    Next

                    For iWall = 0 To PrjTemp.DesignSections(nDSV).GetNumberOfWalls
                        Recheck_StagesAndItems(PrjTemp.DesignSections(nDSV), iWall, Project3D)
                    Next

                End If

                ' Links across the design sections are re-examined after all wall changes.
                ExamineAllLinks(nDSV, PrjTemp.DesignSections)
            End If
        Else
            ' Wall element layout: the wall-level groups are hidden, and the element and position
            ' groups are stacked at the top.
            EfgGroupBox4.Visible = False
            EfgGroupBox5.Visible = False
            EfgGroupBox2.Visible = False
            GRB_WallElements.Top = EfgGroupBox2.Top

            GRB_WE_POS.Visible = True
            GRB_WE_POS.Left = EfgGroupBox2.Left
            GRB_WE_POS.Top = EfgGroupBox7.Top - 15

            GRB_WallElements.Visible = False
            GRB_WallElements.Top = EfgGroupBox1.Top + EfgGroupBox1.Height + 5
            GRB_WallElements.Height = 160
            EfgGroupBox3.Height -= 20
            EfgGroupBox3.Top = GRB_WallElements.Top + GRB_WallElements.Height + 5
            EfgGroupBox3.Visible = True

            EfgGroupBox8.Visible = False

            GRB_WE_POS.Top = EfgGroupBox3.Top + 5 + EfgGroupBox3.Height

            ' With DockStyle.Top, the z-order set by the SendToBack and BringToFront calls below
            ' decides the order in which these groups stack.
            GRB_WallElements.Dock = DockStyle.Top
            GRB_WE_POS.Dock = DockStyle.Top

            GRB_WallElements.SendToBack()
            EfgGroupBox1.SendToBack()

            EfgGroupBox3.BringToFront()
            GRB_WE_POS.BringToFront()

            Height = BTNok.Top + BTNok.Height + 30
            CHK_WallIsPermeable.Visible = False

            Dim ytemp As Integer = GRB_WallElements.Height
            GRB_WallElements.Visible = True


            UpdateWallSectionCOL()
            UpdateWallList(False, CBX_WallElementSection)
            UpdateMyWallElementForm(PrjTemp.DesignSections(nDSV).WallElements(nW1))

            ' Inclination and angle are shown for the parent wall that the element's WallIndex
            ' points to.
            CHK_WallIsInclined.Checked = PrjTemp.DesignSections(nDSV).MyWall(PrjTemp.DesignSections(nDSV).WallElements(nW1).WallIndex).WallIsInclined

            TXT_BetaWall.Text = PrjTemp.DesignSections(nDSV).MyWall(PrjTemp.DesignSections(nDSV).WallElements(nW1).WallIndex).BetaWall.ToString

            ' Rotation, wall length and supports are disabled because they belong to the parent
            ' wall, not to the element.
            GRB_WallRot.Enabled = False

            TXT_Lwall.Enabled = False
            EfgGroupBox8.Enabled = False 'Supports
            If PrjTemp.DesignSections(nDS).ShapeType = DSShape.Covent Then EfgGroupBox7.Enabled = False

            If OptionEditWallElementB = True Then
                DrawToWalLToBMP(Project3D.WallSections(iSec), WtempI)
            Else
                DrawToWalLToBMP(Wtemp, WtempI)
            End If

            ShowDialog()

            If Getvalues = True Then
                ItemsChangedB = True
                GetWallElement(PrjTemp.DesignSections(nDSV).WallElements(nW1))
                Dim Windex As Integer = PrjTemp.DesignSections(nDSV).WallElements(nW1).WallIndex

                ' After the element is read back, its position is re-examined against its parent
                ' wall's section and staging wall.
                PrjTemp.DesignSections(nDSV).WallElements(nW1).ExaminePosition(PrjTemp.DesignSections(nDSV).GetWallSection(Windex, PrjTemp), Project3D.WallSections, PrjTemp.DesignSections(nDSV).Staging(Windex).MyWall, PrjTemp.GeneralInfo)
                ExamineAllLinks(nDSV, PrjTemp.DesignSections)

            End If

        End If
        ' Runs after either branch whenever the edits were applied.
        If Getvalues = True Then

            Try
                Dim ixs As Integer
                ' With no wale beams the GoTo skips straight to the support length recheck; any
                ' exception in the loop is ignored and falls through to the same point.
                If PrjTemp.DesignSections(nDSV).WaleBeams.Count = 0 Then GoTo losts
                For ixs = 0 To PrjTemp.DesignSections(nDSV).WaleBeams.Count - 1
                    PrjTemp.DesignSections(nDSV).WaleBeams(ixs).PassSupportCoordinates(PrjTemp.DesignSections(nDSV), 0, Project3D.WaleSections, ixs, Project3D.HydraulicWalers, Project3D.TimberWalerSections, Project3D)
                Next

            Catch ex As Exception
            End Try

losts:

            ' Support lengths are rechecked against the stage data of staging wall 0.
            Recheck_SupportLengths(PrjTemp.DesignSections(nDSV).Supports, PrjTemp.DesignSections(nDSV).Staging(0).S, PrjTemp.DesignSections(nDSV).ProjectInfo,
                                   PrjTemp.DesignSections(nDSV), Project3D)

            PrjTemp.DesignSections(nDSV).CheckAxisymWallProp(True, Project3D)


        End If
    End Sub

    ''' <summary>
    ''' Draws into a new bitmap and assigns it to the picture box before disposing the old one, so
    ''' the box is never left showing a disposed image. The Using block disposes the Graphics object
    ''' but keeps the bitmap alive.
    ''' </summary>
    Private Sub DrawToWalLToBMP(ByRef W As Wall, ByRef Wi As WallInstance)

        Dim oldBmp As Bitmap = bmpGEN
        bmpGEN = New Bitmap(PIC_Draw1.Width, PIC_Draw1.Height)
        Using tempGr As Graphics = Drawing.Graphics.FromImage(bmpGEN)
            tempGr.Clear(PIC_Draw1.BackColor)
            DrawWallSectionTemp(Wi, tempGr, W)
        End Using
        PIC_Draw1.Image = bmpGEN
        If oldBmp IsNot Nothing Then oldBmp.Dispose()
        PIC_Draw1.Refresh()
    End Sub

End Class
End Namespace
