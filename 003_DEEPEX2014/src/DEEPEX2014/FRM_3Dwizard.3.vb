' Runs a modal 3D model wizard from its constructor and then builds the model from what the user
' chose. The constructor fills the combo boxes from the project's perimeters, design sections,
' surfaces, wall perimeters and hydraulic walers, applies any preselection, and blocks on
' ShowDialog. The OK handler sets GenModelB and hides the form; Cancel only hides it. When
' GenModelB is set, the constructor creates or picks an excavation perimeter (rectangular,
' circular or imported from file) and hands every choice to WizardDeepEX3D.Gen3D_ModelWizard.
' Either way it then refreshes the project and disposes the form.
Namespace DEEPEX2014
Partial Public Class FRM_3Dwizard
    Inherits System.Windows.Forms.Form

    Dim tempPERS As List(Of Perimeter3D) = New List(Of Perimeter3D)
    Dim NodesTemp As List(Of Node) = New List(Of Node)
    Dim NodesVarTemp As List(Of Node_VAR) = New List(Of Node_VAR)

    ''' <summary>
    ''' Passed unchanged to Gen3D_ModelWizard along with the custom strut flags; they start empty
    ''' for each new form.
    ''' </summary>
    Public DX_SUP As List(Of Double) = New List(Of Double)
    Public DY_SUP As List(Of Double) = New List(Of Double)

    ''' <summary>
    ''' nSection1 and iWall are the initial design section and wall selections. MyB becomes True
    ''' after a successful generation, False if generation throws, and stays as passed when no
    ''' generation runs. In the Selected* arguments, -1 means no preselection and -2 forces the new
    ''' wall perimeter or automatic surface option.
    ''' </summary>
    Friend Sub New(ByVal nSection1 As Integer,
                   ByVal iWall As Integer,
                   ByRef MyB As Boolean,
                   ByRef mainRef As DeepMainElegant,
                   Optional ByVal SelectedPerimeter As Integer = -1,
                   Optional ByVal SelectedSurface As Integer = -1,
                   Optional ByVal SelectedWallPerimeter As Integer = -1)

        ' Stored before the form is built so that BTNOk_Click can hand the form back through
        ' finishWizard3D.
        deepMainRef = mainRef

        ' This call is required by the designer.
        InitializeComponent()

        InitFormLocale()

        ' Set before any list is filled, because every list below reads from P3.
        P3 = Project3D

        ' Add any initialization after the InitializeComponent() call.
        Dim i, PerInd, n, iWP, nPER, nSurf, nWP As Integer
        Dim ResetEL As Boolean
        Dim UserMsg As String
        Dim METHOD_WALES, GenerateNewPerimeterSetB As Boolean
        Dim ExcavateB, EditorOptionB, ExistingModelB As Boolean
        Dim RecomendedDXDY As Boolean
        Dim NewDX_DY, NewDY As Double
        ' The last perimeter is preselected, e.g. 3 perimeters give PerInd 2. If Perimeters3D is
        ' Nothing, reading Count throws and the catch disables the box and warns the user.
        Try

            PerInd = P3.Perimeters3D.Count - 1

            For i = 0 To PerInd
                CBX_Per.Items.Add(P3.Perimeters3D(i).Name)
            Next i
            CBX_Per.SelectedIndex = PerInd
            CBX_Per.Enabled = True
        Catch ex As Exception
            CBX_Per.Enabled = False
            MsgBox("You need to have at least one perimeter available in order to generate a model", vbOKOnly, MyProgName + ": Warning")
        End Try

        ' Setting CBX_DS.SelectedIndex fires CBX_DS_SelectedIndexChanged, which rebuilds CBX_WI,
        ' so the wall index has to be applied after the design section.
        Update_DS_List(P3.DesignSections)
        CBX_DS.SelectedIndex = nSection1
        CBX_WI.SelectedIndex = iWall
        RB_Sur0.Checked = True
        Update_SUR3Dlist(P3.Surfaces3D)
        Update_WallPerimeterCBX(P3.WallPerimeters)
        ' An empty list yields index -1, which clears the selection; a Nothing list throws and the
        ' exception is ignored.
        Try
            CBX_WP.SelectedIndex = P3.WallPerimeters.Count - 1
        Catch ex As Exception
        End Try

        CBX_WI.SelectedIndex = iWall

        'Select the first item in CBX_MODEL3D 
        CBX_3DMODEL.SelectedIndex = 0
        ' The iWall selection is applied again after the model type is set, so the dialog opens on
        ' the requested wall.
        CBX_WI.SelectedIndex = iWall

        'Change Labels from Meters to database units

        LAB_L1.Text = P3.GeneralInfo.UnitL
        LAB_L2.Text = P3.GeneralInfo.UnitL

        'Set custom strut section options
        UpdateSTRlist(False, CBX_STRUT_USER)

        'Generate temporary perimeter
        CopyTemp3DItems()
        ' Index 0 is the default. After the dialog closes, any index above 0 can lead to the
        ' topographic survey question, which may raise the value to 2.
        CBX_WallItemModelling.SelectedIndex = 0

        ' With no walers, setting index 0 on the empty box throws and leaves no selection; wlr_sec
        ' later clamps that -1 to 0.
        Try
            CBX_WalerSection.Items.Clear()
            For i = 0 To P3.HydraulicWalers.Count - 1
                CBX_WalerSection.Items.Add(P3.HydraulicWalers(i).Name)
            Next
            CBX_WalerSection.SelectedIndex = 0
        Catch ex As Exception
        End Try

        ' The length unit is appended to each header, so a header H becomes H(unit).
        DGV_DX_SUP.Columns(0).HeaderText = DGV_DX_SUP.Columns(0).HeaderText & "(" & P3.GeneralInfo.UnitL & ")"
        DGV_DY_SUP.Columns(0).HeaderText = DGV_DY_SUP.Columns(0).HeaderText & "(" & P3.GeneralInfo.UnitL & ")"

        'Set pre-selected objects
        If SelectedPerimeter >= 0 Then
            ' A preselected perimeter forces model type 1, which is treated later as an existing
            ' model, and locks both boxes so that the choice cannot change.
            CHK_NewPer.Checked = False
            CBX_Per.SelectedIndex = SelectedPerimeter
            CBX_3DMODEL.SelectedIndex = 1
            CBX_3DMODEL.Enabled = False
            CBX_Per.Enabled = False
        End If
        ' Any value of 0 or more selects that wall perimeter entry directly.
        Select Case SelectedWallPerimeter
            Case -2 ' Use Wall Guide manually selected; therefore do not allow to set a selected wall perimeter
                RB_NewWallPerimeter.Checked = True
            Case -1  ' Do nothing  
            Case Else 'do not do anything unless RB_USE is selected
                CBX_WP.SelectedIndex = SelectedWallPerimeter
        End Select

        ' Any value of 0 or more checks RB_Sur0 first, then selects that surface.
        Select Case SelectedSurface
            Case -2 ' Use Surface Guide manually selected; therefore do not allow to set a selected wall perimeter
                RB_SUR2.Checked = True
            Case -1 ' Do nothing  
            Case Else
                RB_Sur0.Checked = True
                CBX_SUR.SelectedIndex = SelectedSurface
        End Select

        ' The checkbox starts from the shared Calculator3D setting.
        CHK_Unbalanced.Checked = Calculator3D.RedistributeUnbalancedAxialWalerLoads

        ' Blocks until OK or Cancel hides the form; GenModelB then decides which branch runs.
        ShowDialog()

        If Not GenModelB Then
            ' Without generation, the snapshot made by CopyTemp3DItems is restored, but only if a
            ' perimeter was edited while the dialog was open.
            If PerimeterWasEditedB Then CopyTemp3DItemsBackToOriginal()
        Else
            ' -1 for nSurf and nWP means no existing surface or wall perimeter was chosen.
            nSurf = -1
            nWP = -1
            METHOD_WALES = False
            GenerateNewPerimeterSetB = False
            Try
                If Not GenModelB Then Exit Try

                GetVals = True

                ' Math.Max turns an empty selection (-1) into 0, so the first entry is used.
                nPER = Math.Max(CBX_Per.SelectedIndex, 0)
                n = Math.Max(CBX_DS.SelectedIndex, 0)
                iWP = Math.Max(CBX_WI.SelectedIndex, 0)
                METHOD_WALES = CHK_GenAllWales.Checked

                ' CDbl throws on non-numeric text; the outer Catch then reports the error and sets
                ' MyB to False.
                Dim Dist_Stages As Double = CDbl(CBX_SPACE1.Text)

                If RB_NewWallPerimeter.Checked Then
                    nWP = -1
                Else
                    nWP = Math.Max(CBX_WP.SelectedIndex, 0)
                End If

                ' With RB_SUR2 the surface stays -1 here and may be resolved further down from the
                ' surfaces tied to the perimeter.
                If RB_Sur0.Checked Then
                    nSurf = Math.Max(CBX_SUR.SelectedIndex, 0)
                Else
                    nSurf = -1
                End If

                ResetEL = CHK_ResetEL.Checked
                Dim RectPerimeterB As Boolean = False
                Dim ExistingPerimeterFoundB As Boolean = False

                Dim sNewPerim As Perimeter3D

                ' Model type 0 builds the perimeter from the wizard's rectangle or circle inputs.
                If CBX_3DMODEL.SelectedIndex = 0 Then
                    ' With exactly one wall perimeter and the existing-wall option, P3.EraseItems
                    ' runs before anything is rebuilt.
                    If P3.WallPerimeters.Count = 1 And RB_UseExistingWallPerimeter.Checked Then
                        P3.EraseItems()
                    End If

                    GenerateNewPerimeterSetB = False
                    Dim SkipB As Boolean = False


                    If CHK_NewPer.Checked Then
                        If P3.Perimeters3D Is Nothing Then
                            PerInd = -1
                        Else
                            PerInd = P3.Perimeters3D.Count - 1
                        End If
                        Dim AddNewPerimB As Boolean = True

                        ' The duplicate check needs at least two perimeters (PerInd > 0), and the
                        ' loop starts at index 1, so perimeter 0 is never matched.
                        If RB_Rect.Checked Then 'Check if perimeters are already the same:
                            If PerInd > 0 Then
                                Dim zPerim As Double
                                Dim cXPerim As Double
                                Dim cYPerim As Double
                                Dim DXperim As Double
                                Dim DYperim As Double
                                Dim aPerim As Double

                                cXPerim = CDbl(TXT_X.Text)
                                cYPerim = CDbl(TXT_Y.Text)
                                zPerim = CDbl(TXT_Z.Text)
                                DXperim = CDbl(TXT_DX.Text)
                                DYperim = CDbl(TXT_DY.Text)
                                aPerim = CDbl(TXT_Theta.Text)

                                ' The rectangle's path is built without touching the project so
                                ' that it can be compared against each existing perimeter.
                                Dim NewRectLine3D As PerimeterLine3D = WizardDeepEX3D.Gen3D_WizardRectPerimeterLine3D(cXPerim, cYPerim, zPerim, DXperim, DYperim, aPerim)

                                For i1 As Integer = 1 To P3.Perimeters3D.Count - 1
                                    ' On a match the existing index is reused, and SkipB
                                    ' suppresses both the size recommendation and the regeneration
                                    ' of the rectangle.
                                    If P3.Perimeters3D(i1).PathMatchesToNodeList(NewRectLine3D.PT, P3) Then
                                        AddNewPerimB = False
                                        nPER = i1
                                        SkipB = True
                                        ExistingPerimeterFoundB = True

                                        UserMsg = "Existing perimeter with exactly the same coordinates has been found. " &
                                            "Would you like to adjust node elevations to EL= " & Math.Round(zPerim, 3)
                                        If MsgBox(UserMsg, vbYesNo, MyProgName & ": Warning") = MsgBoxResult.Yes Then
                                            ' IsVAR picks the node list for each point; for
                                            ' variable nodes only Z(0) is set.
                                            For Each PT As PerimeterPointInfo In P3.Perimeters3D(i1).PTS
                                                Select Case PT.IsVAR
                                                    Case False
                                                        P3.NODES(PT.N1).Z = zPerim
                                                    Case True
                                                        P3.NODES_VAR(PT.N1).Z(0) = zPerim
                                                End Select
                                            Next
                                        End If
                                        ' Only the first matching perimeter is used.
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                        ' The new index is the old last index plus 1. For example, with 3
                        ' perimeters PerInd goes from 2 to 3, giving "Excavation perimeter 3" at
                        ' nPER 3, its position after Add.
                        If AddNewPerimB Then
                            PerInd = PerInd + 1
                            sNewPerim = New Perimeter3D(True)

                            sNewPerim.Name = "Excavation perimeter " & PerInd


                            P3.Perimeters3D.Add(sNewPerim)
                            nPER = PerInd
                            GenerateNewPerimeterSetB = True
                        End If
                    Else
                        ' When no new perimeter is requested, nPER keeps the CBX_Per selection
                        ' unless the list is Nothing; in that case a list holding a single
                        ' perimeter 0 is created.
                        If P3.Perimeters3D Is Nothing Then
                            PerInd = 0
                            sNewPerim = New Perimeter3D(True)
                            sNewPerim.Name = "Excavation perimeter " & PerInd

                            P3.Perimeters3D = New List(Of Perimeter3D)
                            P3.Perimeters3D.Add(sNewPerim)
                            nPER = PerInd
                            GenerateNewPerimeterSetB = True
                        End If
                    End If

                    If RB_Rect.Checked Then
                        RectPerimeterB = True
                        Dim cX, cY, zL, DX, DY, Theta As Double
                        cX = CDbl(TXT_X.Text)
                        cY = CDbl(TXT_Y.Text)
                        zL = CDbl(TXT_Z.Text)
                        DX = CDbl(TXT_DX.Text)
                        DY = CDbl(TXT_DY.Text)
                        Theta = CDbl(TXT_Theta.Text)

                        ' When SkipB is set, RecomendedDXDY keeps its default False, so no
                        ' recommendation is offered.
                        If Not SkipB Then RecomendedDXDY = DifferentRectExcSizeProposed(DX, DY, P3.DesignSections(n), iWP, NewDX_DY, NewDY, Project3D)
                        If RecomendedDXDY Then
                            UserMsg = "Based on wall type it is recommended that the excavation size is changed" & vbNewLine
                            UserMsg = UserMsg & "from DX= " & Math.Round(DX, 3) & P3.GeneralInfo.UnitL & " x DY= " & Math.Round(DY, 3) & P3.GeneralInfo.UnitL & vbNewLine
                            UserMsg = UserMsg & "to DX= " & Math.Round(NewDX_DY, 3) & P3.GeneralInfo.UnitL & " x DY= " & Math.Round(NewDY, 3) & P3.GeneralInfo.UnitL & vbNewLine
                            UserMsg = UserMsg & "Would you like to apply this recommendation?"
                            ' Accepting the recommendation replaces DX and DY before the perimeter
                            ' is generated.
                            If MsgBox(UserMsg, vbYesNo, MyProgName & ":  Excavation size recommendations") = MsgBoxResult.Yes Then
                                DX = NewDX_DY
                                DY = NewDY
                            End If
                        End If
                        If Not SkipB Then
                            ' GenerateNewPerimeterSetB is True only when a perimeter was added
                            ' during this run.
                            WizardDeepEX3D.Gen3D_WizardRectPerimeter(P3.Perimeters3D(nPER), P3.NODES, P3.NODES_VAR, cX, cY, zL, DX, DY, Theta, GenerateNewPerimeterSetB)
                        End If

                        ' CInt(True) is -1 in Visual Basic, so UsedStrutSectionType becomes -1
                        ' when the hydraulic strut box is checked and 0 otherwise.
                        If CHK_DefineStrutLocs.Checked Then
                            RectDefineStrutLocs = True
                            UserDefinedStrutSec = CHK_UseCustomStrutSec.Checked
                            UsedStrutSectionType = CInt(CHK_UseHydraulicStrut.Checked)
                            UserDefinedStrutSecIndex = CBX_STRUT_USER.SelectedIndex
                            GetRectStrutCustomLocations()
                        End If

                    End If

                    If RB_Circ.Checked Then
                        Dim cX, cY, zL, theta As Double
                        Dim DX_dXstruts As Integer
                        cX = CDbl(TXT_X.Text)
                        cY = CDbl(TXT_Y.Text)
                        zL = CDbl(TXT_Z.Text)
                        theta = CDbl(TXT_R.Text)
                        ' CInt rounds half to even, so a segment text of "8.5" becomes 8;
                        ' non-numeric text throws into the outer Catch.
                        DX_dXstruts = CInt(TXT_Rsegs.Text)
                        WizardDeepEX3D.Gen3D_WizardCircularPerimeter(P3.Perimeters3D(nPER), P3.NODES, P3.NODES_VAR, cX, cY, zL, theta, DX_dXstruts, GenerateNewPerimeterSetB)
                    End If
                End If

                ' Model type 2 imports points from the file into the currently selected perimeter.
                If CBX_3DMODEL.SelectedIndex = 2 Then
                    Dim sTempPer As New Perimeter3D(True)
                    P3.Perimeters3D(nPER).Copy(sTempPer)

                    sTempPer = Project3D_Utilities.Perimeters.ImportPerimeterFromFile(LAB_TAB_FILE.Text, Project3D, False)

                    ' An anticlockwise import is reversed so the stored perimeter is clockwise.
                    If sTempPer.IsClockWise(P3.NODES, P3.NODES_VAR) = False Then
                        sTempPer.ReverseOrder(True, "Excavation perimeters should be clockwise in DeepEX.")
                    End If


                    ' Nothing is copied when the import has no points. The slot's name is saved
                    ' and restored around Copy so it keeps its existing name.
                    If Not sTempPer.PTS Is Nothing Then
                        Dim tmpName As String = P3.Perimeters3D(nPER).Name
                        sTempPer.Copy(P3.Perimeters3D(nPER))
                        P3.Perimeters3D(nPER).Name = tmpName
                    End If
                    ExcavateB = True
                End If

                ' Model type 3 appends the imported perimeter. The name uses Count + 1 while the
                ' index is Count; with 2 perimeters the name is "Excavation Perimeter 3" at index
                ' 2.
                If CBX_3DMODEL.SelectedIndex = 3 Then
                    Dim sTempPER As Perimeter3D

                    sTempPER = Project3D_Utilities.Perimeters.ImportPerimeterFromFile(LAB_TAB_FILE.Text, Project3D, False)
                    sTempPER.Name = "Excavation Perimeter " & P3.Perimeters3D.Count + 1
                    nPER = P3.Perimeters3D.Count
                    P3.Perimeters3D.Add(New Perimeter3D(True))
                    If sTempPER.IsClockWise(P3.NODES, P3.NODES_VAR) = False Then
                        sTempPER.ReverseOrder(True, "Excavation perimeters should be clockwise in DeepEX.")
                    End If

                    sTempPER.Copy(P3.Perimeters3D(nPER))
                    ExcavateB = True
                End If

                Dim STAGING_ZERO As Integer = CInt(TXT_StageZero.Text)
                ' Negative stage numbers are clamped to 0; non-numeric text throws in CInt.
                If STAGING_ZERO < 0 Then STAGING_ZERO = 0

                Dim HYDRAULIC_WALES As Boolean = CHK_useHYDwalers.Checked

                Dim wlr_sec As Integer = Math.Max(CBX_WalerSection.SelectedIndex, 0)


                '//next line only applies to rectangular perimeters
                If RB_SUR2.Checked Then
                    ' Surfaces from index 1 up are searched for the first rectangle surface that
                    ' uses perimeter nPER; if none is found, nSurf stays -1.
                    nSurf = -1
                    If P3.Surfaces3D.Count > 1 Then
                        For i = 1 To P3.Surfaces3D.Count - 1
                            If P3.Surfaces3D(i).UsePerimeter And P3.Surfaces3D(i).iPER = nPER Then
                                If P3.Surfaces3D(i).Type = EarthType.Rectangle Then
                                    nSurf = i
                                    Exit For
                                End If

                            End If
                        Next

                    End If
                End If

                If CBX_3DMODEL.SelectedIndex = 1 Then ExistingModelB = True

                ' For an existing model, items attached to the chosen wall perimeter are removed
                ' before the wizard builds them again.
                If ExistingModelB And nWP >= 0 Then
                    P3.WallPerimeters(nWP).RemoveAllItemsAttached(nWP, Project3D)
                End If
                Dim wallItemsModelling As Integer = CBX_WallItemModelling.SelectedIndex
                If CBX_WallItemModelling.SelectedIndex > 0 Then
                    If Not P3.Surfaces3D(0).TopoPoints Is Nothing Then
                        If Not P3.Surfaces3D(0).TopoPoints.Points Is Nothing Then
                            ' The question is asked only when there are more than 3 points; with
                            ' exactly 3 the chosen modelling index is kept.
                            If P3.Surfaces3D(0).TopoPoints.Points.Count > 3 Then
                                UserMsg = "Natural surface has a list of triangulation points. " &
                                    "Would you like us to set pile elevations and tiebacks based on the topographical survey?"
                                If MsgBox(UserMsg, vbYesNo, MyProgName & ": Wizard generation option") = MsgBoxResult.Yes Then
                                    wallItemsModelling = 2
                                End If
                            End If
                        End If
                    End If
                End If

                WizardDeepEX3D.Gen3D_ModelWizard(nPER, nSurf, nWP, P3.DesignSections(n), n, iWP, P3.Perimeters3D, P3.NODES, P3.NODES_VAR, P3.WallPerimeters,
                                               P3.WaleSegments, P3.Surfaces3D, ResetEL, STAGING_ZERO, RectPerimeterB,
                                               METHOD_WALES, Dist_Stages, wlr_sec, HYDRAULIC_WALES,
                                               ExcavateB, wallItemsModelling, EditorOptionB, RectDefineStrutLocs, DX_SUP, DY_SUP, UserDefinedStrutSec, UsedStrutSectionType, UserDefinedStrutSecIndex, Project3D, CHK_Force45DegStruts.Checked,
Me.RB_Circ.Checked, False, 10, 25, 0)
                ' Resizing is offered only when the natural surface has no topographic points.
                ' With 1 to 3 points, neither this offer nor the survey question above appears.
                Dim addTopoItems As Boolean = True
                If P3.Surfaces3D(0).TopoPoints IsNot Nothing Then
                    If P3.Surfaces3D(0).TopoPoints.Points IsNot Nothing Then
                        If P3.Surfaces3D(0).TopoPoints.Points.Count > 0 Then addTopoItems = False
                    End If
                End If
                If addTopoItems Then
                    UserMsg = "Would you like to resize the natural ground surface (plan coordinates)?"
                    If MsgBox(UserMsg, vbYesNo, MyProgName & ":  3D Wizard Recommendation") = MsgBoxResult.Yes Then
                        WizardDeepEX3D.Gen3D_ResizeWorldPerimeter(P3.NODES_VAR, P3.NODES, P3.Perimeters3D, P3.Perimeters3D(0), P3.GeneralInfo)
                    End If
                End If


                ' Reached only when every step above ran without throwing.
                MyB = True

            Catch ex As Exception
                ' The full exception text, including the stack trace, is shown to the user.
                UserMsg = "Error in 3D wizard model generation." & vbNewLine & ex.ToString()
                MsgBox(UserMsg, vbOKOnly, MyProgName & ": Error in 3D model Wizard")
                MyB = False
            End Try
        End If

        ' Runs whether the wizard generated a model or was cancelled.
        P3.ResetStrutAnchorWalerDrawNodes()

        P3.RegenLowestStageLevels()
        ' The surface update is skipped when the natural surface has topographic points, so those
        ' points are not overwritten.
        If Not EditorOptionB Then
            Dim UpdateSurfaceB As Boolean = True
            If Not Project3D.Surfaces3D(0).TopoPoints Is Nothing Then
                If Project3D.Surfaces3D(0).TopoPoints.Points IsNot Nothing AndAlso Project3D.Surfaces3D(0).TopoPoints.Points.Count > 0 Then UpdateSurfaceB = False
            End If


            P3.InitializeFromProject()


            P3.UpdateAllInModel(UpdateSurfaceB)
        End If
        ' The flag is set before update3DFEM so the view limits are rebuilt for the new geometry.
        P3.RegenViewLimitsNow = True
        P3.update3DFEM(6)
        Try
            ' Any exception thrown while disposing is ignored.
            MyBase.Dispose()

        Catch ex As Exception
        End Try


    End Sub


    ''' <summary>
    ''' An empty array has an upper bound of -1, which leaves the box empty.
    ''' </summary>
    Private Sub Update_DS_List(ByRef DS() As DesignSection)
        'Updates the list of design sections 
        Dim i As Integer

        CBX_DS.Items.Clear()
        For i = 0 To DS.GetUpperBound(0)
            CBX_DS.Items.Add(DS(i).Name)
        Next
    End Sub


    ''' <summary>
    ''' Clearing CBX_WI drops its selection, which is why the constructor applies iWall again. The
    ''' loop runs from 0 to GetNumberOfWalls inclusive, so a return value of 1 adds two wall names.
    ''' </summary>
    Private Sub CBX_DS_SelectedIndexChanged(
    sender As Object, e As System.EventArgs) Handles CBX_DS.SelectedIndexChanged
        Dim i, n As Integer

        n = CBX_DS.SelectedIndex
        Try

            If n < 0 Then Exit Sub

            With Project3D

                CBX_WI.Items.Clear()
                For i = 0 To .DesignSections(n).GetNumberOfWalls
                    CBX_WI.Items.Add(.DesignSections(n).Staging(i).MyWall.Name)
                Next
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Entries carry their index, such as "0: name". If WP is Nothing, the catch switches the form
    ''' to a new wall perimeter.
    ''' </summary>
    Private Sub Update_WallPerimeterCBX(ByRef WP As List(Of WallPerimeter))
        Dim i, SelectedI As Integer
        Try

            For i = 0 To WP.Count - 1
                CBX_WP.Items.Add(CStr(i) & ": " & WP(i).Name)
            Next

            CBX_WP.SelectedIndex = SelectedI

        Catch ex As Exception

            RB_NewWallPerimeter.Checked = True
        End Try

    End Sub

    ''' <summary>
    ''' An empty list is thrown on purpose so the catch disables surface selection and forces
    ''' RB_SUR2. Otherwise the last surface is selected with RB_Sur0 checked.
    ''' </summary>
    Private Sub Update_SUR3Dlist(ByRef S As List(Of Surface3D))
        Dim i, mx As Integer
        Try
            If S.Count = 0 Then Throw New Exception
            mx = S.Count - 1

            For i = 0 To mx
                CBX_SUR.Items.Add(S(i).Name)
            Next
            If mx < 1 Then
                RB_Sur0.Checked = True
            Else
                RB_SUR2.Checked = True
            End If

            RB_Sur0.Checked = True
            CBX_SUR.SelectedIndex = mx
        Catch ex As Exception
            CBX_SUR.Enabled = False
            RB_SUR2.Enabled = False
            RB_SUR2.Checked = True
        End Try
    End Sub

    ''' <summary>
    ''' Choosing a new wall perimeter also forces a new excavation perimeter. Otherwise CBX_WP is
    ''' enabled unless WallPerimeters is Nothing, in which case reading Count throws.
    ''' </summary>
    Private Sub RB_NewWallPerimeter_CheckedChanged(sender As Object, e As System.EventArgs)
        If RB_NewWallPerimeter.Checked Then
            CBX_WP.Enabled = False
            CHK_NewPer.Checked = True
        Else

            Try
                Dim i As Integer = P3.WallPerimeters.Count - 1
                CBX_WP.Enabled = True
            Catch ex As Exception
                CBX_WP.Enabled = False
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Reading Count detects a Nothing surface list; in that case both the radio button and the box
    ''' are disabled.
    ''' </summary>
    Private Sub RB_SUR2_CheckedChanged(sender As Object, e As System.EventArgs)
        Try
            Dim i As Integer = P3.Surfaces3D.Count - 1
            If RB_SUR2.Checked Then
                CBX_SUR.Enabled = False
            Else
                CBX_SUR.Enabled = True
            End If
        Catch ex As Exception
            RB_Sur0.Enabled = False
            CBX_SUR.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' GenModelB is set before Hide so that the constructor, resuming after ShowDialog, takes the
    ''' generation branch.
    ''' </summary>
    Private Sub BTNOk_Click()
        GenModelB = True
        Hide()
        If deepMainRef IsNot Nothing Then
            deepMainRef.finishWizard3D(Me)
        End If
    End Sub

    ''' <summary>
    ''' Only hides the form, leaving GenModelB unchanged, so the constructor skips generation unless
    ''' GenModelB was already set.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs)
        Me.Hide() ' controls cancellation
    End Sub

End Class
End Namespace
