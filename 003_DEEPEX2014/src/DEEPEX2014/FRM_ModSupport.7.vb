' Code for the support-modification form that opens editors for the support items, keeps the index
' list in step with the project data, and shows slab capacity checks. The selected index of
' CBX_SupportType picks the Project3D collection that fills CBX_Index: 0 for tiebacks or helical
' anchors, 1 and 2 for struts (further split by CBX_SectionType), 3 for slabs, 6 for wale
' supports, and 7 to 10 for concrete sections and soil reinforcements. After an editor runs, the
' list is rebuilt and MySPIndex and the combo selection are set together. Any change of selection
' refreshes the spring-behaviour label through UpdateStatusParatie. UpdateMomentEnv plots a slab's
' moment/axial envelope, its nodal reactions and the combined check points, and fills DGV_SLabs
' with them. The remaining handlers show, hide or fill controls according to the support type and
' checkbox states.
Imports correlationControl


Namespace DEEPEX2014
Partial Public Class FRM_ModSupport
    Inherits Form

#Region "Model Support"
    ' Structural member modification form
    ' functions work for tiebacks and struts
    Private Sub RBTN_EditSection_Click(sender As System.Object, e As System.EventArgs) Handles RBTN_EditSection.Click
        ' open the form that allows editing the listed struts
        Try
            ' k is the list position to restore after editing; with no selection it falls back to
            ' the first item.
            Dim k As Integer = CBX_Index.SelectedIndex
            If k < 0 Then k = 0
            ' Support types 4 and 5 have no case here, so for them only the status label below is
            ' refreshed.
            Select Case CBX_SupportType.SelectedIndex
                Case 0
                    ' Open Tieback
                    If Not EnableHelicalAnchors Or Not CHK_IsHelical.Checked Then
                        ' Clamping to the upper bound keeps k a valid index. For example, a
                        ' selection of 5 with three tiebacks (upper bound 2) gives k = 2.
                        k = Math.Min(k, Project3D.Tiebacks.GetUpperBound(0))
                        Dim EditT As New FRM_Tiebacks(MyStage1, nSectionCur, k)
                        CBX_Index.Items.Clear()
                        ' The upper bound is read again after the editor is built, so the list
                        ' shows the collection as it stands after editing. If the collection has
                        ' become smaller than k, the Else branch falls back to the first item.
                        Dim ub As Integer = Project3D.Tiebacks.GetUpperBound(0)

                        For i As Integer = 0 To ub
                            CBX_Index.Items.Add(Project3D.Tiebacks(i).Name)
                        Next i
                        ' MySPIndex and CBX_Index.SelectedIndex are always set together so the
                        ' stored index matches what the combo shows. With an empty collection k
                        ' and ub are both -1, which clears the selection.
                        If k <= ub Then
                            MySPIndex = k
                            CBX_Index.SelectedIndex = MySPIndex
                        Else
                            MySPIndex = 0
                            CBX_Index.SelectedIndex = 0
                        End If
                    Else
                        k = Math.Min(k, Project3D.HelicalAnchors.GetUpperBound(0))
                        Dim EditH As New FRM_Helical(k, nSectionCur)
                        CBX_Index.Items.Clear()
                        Dim ub As Integer = Project3D.HelicalAnchors.GetUpperBound(0)
                        For i As Integer = 0 To ub
                            CBX_Index.Items.Add(Project3D.HelicalAnchors(i).Name)
                        Next i
                        If k <= ub Then
                            MySPIndex = k
                            CBX_Index.SelectedIndex = MySPIndex
                        Else
                            MySPIndex = 0
                            CBX_Index.SelectedIndex = 0
                        End If

                    End If

                ' Support types 1 and 2 both open strut editors. The section type combo chooses
                ' among regular, hydraulic and timber sections.
                Case 1, 2
                    ' Open Strut
                    Select Case CBX_SectionType.SelectedIndex
                        Case 0
                            ' regular strut
                            k = Math.Min(k, Project3D.Struts.GetUpperBound(0))
                            Dim EditS As New FRM_Struts(k, False)
                            CBX_Index.Items.Clear()
                            Dim ub As Integer = Project3D.Struts.GetUpperBound(0)
                            For i As Integer = 0 To ub
                                CBX_Index.Items.Add(Project3D.Struts(i).Name)
                            Next i
                            If k <= ub Then
                                MySPIndex = k
                                CBX_Index.SelectedIndex = MySPIndex
                            Else
                                MySPIndex = 0
                                CBX_Index.SelectedIndex = 0
                            End If

                        Case 1
                            ' Hydraulic and timber sections are held in lists, so their upper
                            ' bound is Count - 1 rather than GetUpperBound.
                            k = Math.Min(k, Project3D.HydraulicStruts.Count - 1)
                            Dim EditS As New FRM_HydraulicStruts(k)
                            CBX_Index.Items.Clear()
                            Dim ub As Integer = Project3D.HydraulicStruts.Count - 1
                            For i As Integer = 0 To ub
                                CBX_Index.Items.Add(Project3D.HydraulicStruts(i).Name)
                            Next i
                            If k <= ub Then
                                MySPIndex = k
                                CBX_Index.SelectedIndex = MySPIndex
                            Else
                                MySPIndex = 0
                                CBX_Index.SelectedIndex = 0
                            End If
                        Case 2
                            k = Math.Min(k, Project3D.TimberStrutSections.Count - 1)
                            ' The timber editor receives the whole list and a caption instead of
                            ' an index. k only restores the selection afterwards.
                            Dim EditS As New FRM_TimberSection(Project3D.TimberStrutSections, "Timber Strut Sections")
                            CBX_Index.Items.Clear()
                            Dim ub As Integer = Project3D.TimberStrutSections.Count - 1
                            For i As Integer = 0 To ub
                                CBX_Index.Items.Add(Project3D.TimberStrutSections(i).Name)
                            Next i
                            If k <= ub Then
                                MySPIndex = k
                                CBX_Index.SelectedIndex = MySPIndex
                            Else
                                MySPIndex = 0
                                CBX_Index.SelectedIndex = 0
                            End If
                    End Select

                Case 3
                    ' Open Slab
                    k = Math.Min(k, Project3D.Slabs.GetUpperBound(0))
                    Dim EditSlb As New FRM_Slabs(nSectionCur, k, False)
                    CBX_Index.Items.Clear()
                    Dim ub As Integer = Project3D.Slabs.GetUpperBound(0)

                    For i As Integer = 0 To ub
                        CBX_Index.Items.Add(Project3D.Slabs(i).Name)
                    Next i
                    If k <= ub Then
                        MySPIndex = k
                        CBX_Index.SelectedIndex = MySPIndex
                    Else
                        MySPIndex = 0
                        CBX_Index.SelectedIndex = 0
                    End If
                Case 6
                    ' Open Wale Support
                    k = Math.Min(k, WaleSupports.Count - 1)
                    Dim EditWales As New FRM_WaleSupport(k)
                    ' The wale support list is rebuilt only when GetVals returns True. Otherwise
                    ' the combo keeps its old items and selection.
                    If EditWales.GetVals Then
                        CBX_Index.Items.Clear()

                        Dim ub As Integer = WaleSupports.Count - 1

                        For i As Integer = 0 To ub
                            CBX_Index.Items.Add(WaleSupports(i).Name)
                        Next i
                        If k <= ub Then
                            ' Math.Max guards against k being -1 when the combo had no selection
                            ' and the wale list is empty.
                            MySPIndex = Math.Max(k, 0)
                            CBX_Index.SelectedIndex = MySPIndex
                        Else
                            MySPIndex = 0
                            CBX_Index.SelectedIndex = 0
                        End If
                    End If

                Case 7
                    ' open a concrete section
                    k = Math.Min(k, Project3D.NonHelicalSections.Count - 1)
                    ' The concrete section editor is always opened for cell 1.
                    Dim temp As Integer = 1 ' cell number
                    Dim EditS As New FRM_ConcreteSectionsNew(temp, k)
                    CBX_Index.Items.Clear()
                    Dim ub As Integer = Project3D.NonHelicalSections.Count - 1

                    For i As Integer = 0 To ub
                        CBX_Index.Items.Add(Project3D.NonHelicalSections(i).Name)
                    Next i
                    If k <= ub Then
                        MySPIndex = k
                        CBX_Index.SelectedIndex = MySPIndex
                    Else
                        MySPIndex = 0
                        CBX_Index.SelectedIndex = 0
                    End If
                Case 8 'ReinSteelStrips
                    k = Math.Min(k, Project3D.SteelStrips.Count - 1)
                    ' Steel strips, geogrids and geotextiles all open their editors at position 0
                    ' for the current design section. Their lists are rebuilt only when GetValues
                    ' returns True.
                    Dim EditS As New FRM_Steelgrids(0, nDesignSection, k)
                    If EditS.GetValues Then
                        CBX_Index.Items.Clear()
                        Dim ub As Integer = Project3D.SteelStrips.Count - 1

                        For i As Integer = 0 To ub
                            CBX_Index.Items.Add(Project3D.SteelStrips(i).Name)
                        Next i
                        If k <= ub Then
                            MySPIndex = k
                            CBX_Index.SelectedIndex = MySPIndex
                        Else
                            MySPIndex = 0
                            CBX_Index.SelectedIndex = 0
                        End If
                    End If

                Case 9 ' Geogrids
                    k = Math.Min(k, Project3D.GeoGrids.Count - 1)
                    Dim EditS As New FRM_Geogrids(0, nDesignSection, k)
                    If EditS.GetValues Then
                        CBX_Index.Items.Clear()
                        Dim ub As Integer = Project3D.GeoGrids.Count - 1
                        For i As Integer = 0 To ub
                            CBX_Index.Items.Add(Project3D.GeoGrids(i).Name)
                        Next i
                        If k <= ub Then
                            MySPIndex = k
                            CBX_Index.SelectedIndex = MySPIndex
                        Else
                            MySPIndex = 0
                            CBX_Index.SelectedIndex = 0
                        End If
                    End If

                Case 10 ' Geotextiles
                    k = Math.Min(k, Project3D.Geotextiles.Count - 1)
                    Dim EditS As New FRM_Geotextiles(0, nDesignSection, k)
                    If EditS.GetValues Then
                        CBX_Index.Items.Clear()
                        Dim ub As Integer = Project3D.Geotextiles.Count - 1

                        For i As Integer = 0 To ub
                            CBX_Index.Items.Add(Project3D.Geotextiles(i).Name)
                        Next i
                        If k <= ub Then
                            MySPIndex = k
                            CBX_Index.SelectedIndex = MySPIndex
                        Else
                            MySPIndex = 0
                            CBX_Index.SelectedIndex = 0
                        End If
                    End If
            End Select
        Catch ex As Exception

        End Try
        ' This runs in its own Try, so the behaviour label is refreshed even if the editing block
        ' above failed.
        Try
            UpdateStatusParatie()
        Catch ex As Exception

        End Try

    End Sub
    ' update the material combo for linear elastic springs
    Private Sub CBX_MatType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_MatType.SelectedValueChanged
        ' The value of CBX_MatType.SelectedIndex picks which of the four material collections
        ' (steel, concrete, rebar steel, user) fills the material combo.
        MOD_Materials.UpdateMaterialListFrom4Types( _
                    CBX_ELPL_MatIndex, CBX_MatType.SelectedIndex, _
                    Project3D.Steel, Project3D.Concrete, Project3D.RebarSteel, _
                    Project3D.UserMat) ' Change materials combo list
        ' The list was replaced, so the previous index may not exist. Selecting the first entry
        ' also updates tempMatIndex through its handler. With no material for the chosen type
        ' nothing is selected.
        If CBX_ELPL_MatIndex.Items.Count > 0 Then CBX_ELPL_MatIndex.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The elasto-plastic material inputs apply only to a non-linear spring whose stiffness comes
    ''' from a material. In every other case the plain stiffness fields and the regular spring panel
    ''' are shown instead.
    ''' </summary>
    Private Sub CHK_ELPL_UseMaterial_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_ELPL_UseMaterial.CheckedChanged
        ' if the spring is non-linear then show the material controls
        Dim UseMat As Boolean = False
        If CHK_NonLinear.Checked Then
            UseMat = CHK_ELPL_UseMaterial.Checked
        End If
        Dim ShowReg As Boolean = Not UseMat
        TXT_K.Enabled = ShowReg
        TXT_Krot.Enabled = ShowReg
        PAN_SPRING_REGULAR.Visible = ShowReg
        LAB_ELPL1.Visible = UseMat
        LAB_ELPL2.Visible = UseMat
        LAB_ELPL3.Visible = UseMat
        LAB_ELPL4.Visible = UseMat
        CBX_ELPL_MatIndex.Visible = UseMat
        CBX_MatType.Visible = UseMat
        TXT_ELPL_Stiff.Visible = UseMat
        TXT_ELPL_Stiff.Enabled = UseMat
    End Sub

    Private Sub CBX_ELPL_MatIndex_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_ELPL_MatIndex.SelectedIndexChanged
        ' A cleared list reports -1, which is stored as 0 so tempMatIndex always stays a
        ' non-negative index.
        tempMatIndex = Math.Max(0, CBX_ELPL_MatIndex.SelectedIndex)
    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    ''' <summary>
    ''' Prints along the tag the Support Behavior for the selected support type
    ''' </summary>
    Private Sub UpdateStatusParatie()
        ' The label is left untouched for design sections without springs. The behaviour string is
        ' only meaningful for the spring model.
        If Project3D.DesignSections(nSectionCur).UseSprings = False Then Exit Sub
        Dim SupportType As Integer = CBX_SupportType.SelectedIndex
        Dim SupportIndex As Integer = CBX_Index.SelectedIndex
        Dim somestring As String = "N/A"
        Try
            If Project3D.DesignSections(nSectionCur).UseSprings Then
                ' The wall start and end indices of MySP and the non-linear flag are passed with
                ' the tieback and strut collections, so the text reflects the support as currently
                ' set up.
                somestring = GetSupportBehaviorString(SupportType, SupportIndex, MySP.WallIndex, MySP.WallIndexEnd, CHK_NonLinear.Checked, Project3D.Tiebacks, Project3D.Struts)
                ' The label's Tag holds the fixed caption, so each refresh rebuilds the text from
                ' it instead of appending to the previous result.
                LAB_ParatieBehave.Text = LAB_ParatieBehave.Tag & somestring
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fires whenever the list selection changes, including the changes made in code after an
    ''' editor closes.
    ''' </summary>
    Private Sub CBX_Index_SelectionCommitted(sender As Object, e As EventArgs) Handles CBX_Index.SelectedValueChanged
        Try
            UpdateStatusParatie()
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Slab Methods"
    ' Update the moment/axial envelope for each slab
    ' FX MX are returns from the nodal reaction analysis
    ' Shor is the spacing of the horizontal supports to scale the slab loads.
    ' FS any constant factor of safety
    Private Sub UpdateMomentEnv(ByRef SLB As ConcreteSection, iSLB As Integer, ByRef FX() As Double, ByRef MX() As Double, ByRef Shor As Double, ByRef FS As Double)
        ' Curves from an earlier call are removed first, so each call draws only the current
        ' slab's envelope and reactions.
        Try
            Me.CorrelationValuePicker1.clearCurves()
        Catch ex As Exception
        End Try
        Dim ub As Integer
        Dim i As Integer ' counter
        Dim ll As String ' Curve Label
        Dim HasCurves As Boolean = False
        Dim CheckLabels(3) As String
        Dim LastP() As Double
        Dim LastM() As Double
        Dim LastV() As Double
        Dim LastF() As Double
        Dim LastStep() As Double
        Dim LastID() As Double
        Try
            ' The envelope arrays Menv and Nenv are indexed in parallel. Their common upper bound
            ' sizes the scaled copies.
            ub = SLB.Menv.GetUpperBound(0)
            Dim MRD(ub) As Double
            Dim PRD(ub) As Double
            Dim MRDby(ub) As Double
            Dim PRDby(ub) As Double
            Dim rs As Double = 1.0#
            ' The envelope is drawn only when it has at least two points. rs then becomes 1/Shor
            ' so capacities are per unit of horizontal support spacing. For example, Menv = 200
            ' with Shor = 2 plots 100.
            If ub > 0 Then
                rs = 1.0# / Shor
                For i = 0 To ub
                    MRD(i) = SLB.Menv(i) * rs
                    PRD(i) = SLB.Nenv(i) * rs
                Next i
                HasCurves = True
                ll = "Slab Ultimate: " & i & ": " & SLB.Name
                Me.CorrelationValuePicker1.addCurve(New GraphCurve(ll, Color.DarkOrange, MRD, PRD))
                ' A factor of safety of 1 or less adds no reduced curve. With FS = 1.5, a scaled
                ' moment of 100 plots as 66.667 on the red curve.
                If FS > 1 Then
                    For i = 0 To ub
                        MRDby(i) = MRD(i) / FS
                        PRDby(i) = PRD(i) / FS
                    Next i
                    ll = "Slab with FS: " & Math.Round(FS, 3)
                    Me.CorrelationValuePicker1.addCurve(New GraphCurve(ll, Color.Red, MRDby, PRDby))

                End If
            End If

            ' Start the reactions for the slab-base support
            If FX.GetUpperBound(0) > 0 Then

                Dim PRS(FX.GetUpperBound(0)) As Double

                Dim MRS(FX.GetUpperBound(0)) As Double
                For i = 0 To PRS.GetUpperBound(0)
                    PRS(i) = FX(i) * rs
                    MRS(i) = MX(i) * rs
                Next i
                Me.CorrelationValuePicker1.addCurve(New GraphCurve("Slab Reactions Center", Color.Black, MRS, PRS), True)

                ' This call fills the Last* arrays with the combined axial, moment, shear and
                ' force values of the support for MyStage1. Those arrays drive both the capacity
                ' check and the grid below.
                DetermineSlabSupportCombinations(MySP, MyStage1, LastP, LastM, LastV, LastF, LastStep, LastID, 1.0#, 1.0#, Project3D.DesignSections(nDesignSection).UseFE)
                ' The unit text is appended to the existing header text, not to a fixed caption.
                DGV_SLabs.Columns(0).HeaderText = DGV_SLabs.Columns(0).HeaderText + " (" + Project3D.GeneralInfo.UnitF + ")"
                DGV_SLabs.Columns(1).HeaderText = DGV_SLabs.Columns(1).HeaderText + " (" + Project3D.GeneralInfo.UnitM + ")"
                DGV_SLabs.Columns(2).HeaderText = DGV_SLabs.Columns(2).HeaderText + " (" + Project3D.GeneralInfo.UnitF + ")"
                Dim cCaver As New MOD_Caver.CaverConcrete
                ub = LastP.GetUpperBound(0)
                Dim RellMaxRes(ub) As Double
                Dim CritRatioRes(ub) As Double
                Dim CritMaxForceRes(ub) As Double
                ' This checks the slab at index MySP.Index at every combined point and returns one
                ' ratio per point in CritMaxForceRes. The result arrays are therefore sized to
                ' match LastP.
                cCaver.UltimateMoments_STRChecksStageMultiplePoints(Project3D.Slabs(MySP.Index), True, LastP, LastF, RellMaxRes, CritRatioRes, CritMaxForceRes)


                ' Each grid row shows one combined point with columns in the order LastP, LastF,
                ' LastM and the check ratio rounded to three decimals. Its row header is the point
                ' index.
                For i = 0 To LastP.GetUpperBound(0)
                    CheckLabels(0) = Math.Round(LastP(i), Project3D.GeneralInfo.RoundF)
                    CheckLabels(1) = Math.Round(LastF(i), Project3D.GeneralInfo.RoundM)
                    CheckLabels(2) = Math.Round(LastM(i), Project3D.GeneralInfo.RoundF)
                    CheckLabels(3) = Math.Round(CritMaxForceRes(i), 3)
                    DGV_SLabs.Rows.Add(CheckLabels)
                    ' Add a Row Header for each row
                    DGV_SLabs.Rows(DGV_SLabs.Rows.Count - 1).HeaderCell.Value = i.ToString
                Next i
                DGV_SLabs.Visible = True
                DGV_SLabs.ReadOnly = False
                ' The check points are added straight to the ZedGraph pane as blue diamonds, with
                ' LastF on the x axis and LastP on the y axis.
                Me.CorrelationValuePicker1.GraphControl.GraphPane.AddCurve("Combined Ultimate Checks (Stage " & MyStage1 & ")", LastF, LastP, Color.Blue, ZedGraph.SymbolType.Diamond)

            Else
                ' A single reaction is drawn as a two-point line. Index 0 keeps the default zero,
                ' so the line runs from the origin to the reaction moment and force.
                Dim MRS(1) As Double
                Dim PRS(1) As Double
                MRS(1) = MX(0)
                PRS(1) = FX(0)
                Me.CorrelationValuePicker1.addCurve(New GraphCurve("Slab Reactions", Color.Black, MRS, PRS), True)
            End If
            Me.CorrelationValuePicker1.showCheckShowMarkers(True) ' has added at least one curve
        Catch ex As Exception
        End Try

        ' These run outside the Try, so the symbol size and repaint apply even when plotting
        ' failed partway.
        Me.CorrelationValuePicker1.SymbolSize = 5
        CorrelationValuePicker1.Invalidate()
    End Sub
    ' show only pin for the slab
    Private Sub BTN_SlabPin_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SlabPin.Click
        ' 0 is the pin end of the slab moment-transfer slider.
        SLAB_EffectI.Value = 0D
    End Sub
    ' make slab support fixed
    Private Sub BTN_SlabFix_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SlabFix.Click
        ' 100 is the fully fixed end of the same slider.
        SLAB_EffectI.Value = 100D
    End Sub

    ''' <summary>
    ''' This is wired to Click rather than CheckedChanged and only acts when support type 0
    ''' (tieback) is selected.
    ''' </summary>
    Private Sub CHK_IsHelical_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_IsHelical.Click
        Try
            If CBX_SupportType.SelectedIndex = 0 Then
                ' When the isHelical button is switched repopulate the list
                Dim i As Integer
                CBX_Index.Items.Clear()
                ' Helical anchors are listed only when both the checkbox and EnableHelicalAnchors
                ' are on, which is the same rule RBTN_EditSection_Click uses. Only the helical
                ' branch selects the first item; the tieback branch leaves the list with no
                ' selection.
                If CHK_IsHelical.Checked And EnableHelicalAnchors Then
                    Dim ub As Integer = Project3D.HelicalAnchors.GetUpperBound(0)
                    For i = 0 To ub
                        CBX_Index.Items.Add(Project3D.HelicalAnchors(i).Name)
                    Next i
                    CBX_Index.SelectedIndex = 0
                Else
                    Dim ub As Integer = Project3D.Tiebacks.GetUpperBound(0)
                    For i = 0 To ub
                        CBX_Index.Items.Add(Project3D.Tiebacks(i).Name)
                    Next i
                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CBX_SectionType_SelectedIndex(sender As System.Object, e As System.EventArgs) Handles CBX_SectionType.SelectedIndexChanged
        ' Update visible struts based on selected options
        Try
            ' Only the strut support types 1 and 2 have section types, so other support types
            ' leave CBX_Index alone.
            If CBX_SupportType.SelectedIndex = 1 Or CBX_SupportType.SelectedIndex = 2 Then
                Dim i As Integer
                CBX_Index.Items.Clear()
                Dim ub As Integer
                Select Case CBX_SectionType.SelectedIndex
                    Case 1
                        ub = Project3D.HydraulicStruts.Count - 1
                        For i = 0 To ub
                            CBX_Index.Items.Add(Project3D.HydraulicStruts(i).Name)
                        Next i
                        CBX_Index.SelectedIndex = 0
                    Case 2
                        ub = Project3D.TimberStrutSections.Count - 1
                        For i = 0 To ub
                            CBX_Index.Items.Add(Project3D.TimberStrutSections(i).Name)
                        Next i
                        CBX_Index.SelectedIndex = 0
                    ' Any section type other than hydraulic or timber lists the regular struts,
                    ' and no item is selected afterwards.
                    Case Else
                        ub = Project3D.Struts.GetUpperBound(0)
                        For i = 0 To ub
                            CBX_Index.Items.Add(Project3D.Struts(i).Name)
                        Next i
                End Select

            End If
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region " Toggle IsSlave"
    ' change the check state for slave/master button
    Private Sub BTN_SlaveNo_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SlaveNo.Click, BTN_SlaveYes.Click
        ' Both buttons share this handler. Each button's Tag holds its Boolean state and is
        ' converted at run time, so the tags must be convertible to Boolean.
        Dim S As Boolean = sender.tag
        CHK_IsSlave.Checked = S
    End Sub
#End Region

#Region " Controls show/hide behavior"

    ''' <summary>
    ''' The support-type combo and panels 2 and 4 appear only while the change-type box is checked.
    ''' The type-specific options below are set from the currently selected type.
    ''' </summary>
    Private Sub CHK_ChangeType_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_ChangeType.CheckedChanged
        CBX_SupportType.Visible = CHK_ChangeType.Checked
        CBX_SupportType.Enabled = CHK_ChangeType.Checked
        ' show enable effecti slider and pin/fixed dropdown
        If CBX_SupportType.SelectedIndex = 3 Then ' Slab
            SLAB_EffectI.Visible = True
            DRP_MomentConnect.Visible = True
        Else
            SLAB_EffectI.Visible = False
            DRP_MomentConnect.Visible = False
        End If
        If CBX_SupportType.SelectedIndex = 5 Then
            CHK_NonLinear.Visible = True
        Else
            CHK_NonLinear.Visible = False
        End If
        If CBX_SupportType.SelectedIndex = 1 Or CBX_SupportType.SelectedIndex = 2 Then
            CHK_AllowTension.Visible = True
        Else
            CHK_AllowTension.Visible = False
        End If
        If CBX_SupportType.SelectedIndex = 0 Then
            CHK_IsHelical.Visible = True
        Else
            CHK_IsHelical.Visible = False
        End If
        ' Hide the section of slave or prestress
        Panel2.Visible = CHK_ChangeType.Checked
        Panel4.Visible = CHK_ChangeType.Checked
    End Sub

    Private Sub RB_PrestFromTo_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_PrestFromTo.CheckedChanged
        ' Both prestress range fields can be edited only while the from/to option is selected.
        TXT_Pr1.Enabled = RB_PrestFromTo.Checked
        TXT_Pr2.Enabled = RB_PrestFromTo.Checked
    End Sub

    Private Sub FRM_ModSupport_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
    End Sub
#End Region

#Region " Show a single combo selection for walers and edit wale sections"

    Private Sub BTN_wl_ApplyToAll_Click(sender As System.Object, e As System.EventArgs)

    End Sub

#End Region

#Region " Show Wales should Disable some controls "
    ''' <summary>
    ''' This is called with a flag rather than raised by a control event. It switches the form
    ''' between wale-support editing and the other support types.
    ''' </summary>
    Private Sub RB_WaleSupport_CheckedChanged(IsChecked As Boolean)
        ' IsChecked is true only for wale and wale support
        PAN_WaleSupport.Visible = IsChecked
        ' The current support index is kept so the same position can be selected in the wale list.
        Dim nLastSupportIndex As Integer = MySP.Index
        If IsChecked Then
            ' Start Populating the CBX_Index
            CBX_Index.Items.Clear()
            For i As Integer = 0 To WaleSupports.Count - 1
                CBX_Index.Items.Add(WaleSupports(i).Name)
            Next
            ' For example, MySP.Index = 4 with two wale supports selects index 1. An empty wale
            ' list gives -1 and no selection.
            nLastSupportIndex = Math.Min(nLastSupportIndex, WaleSupports.Count - 1)
            CBX_Index.SelectedIndex = nLastSupportIndex
            GRB_4.Visible = False
            GRB_PrestressOptions.Visible = False
            CHK_ChangeType.Visible = False
            ' These tab pages are removed from the tab control here, and the Else branch does not
            ' add them back.
            TabControl1.TabPages.Remove(TabPage4)
            TabControl1.TabPages.Remove(TabPage5)
            ' Stiffness options apply only to design sections that use springs.
            PAN_StiffnessOptions.Visible = Project3D.DesignSections(nSectionCur).UseSprings ' only when springs are used
            ' hide other inputs
            EfgGroupBox10.Visible = False
            GroupBox1.Visible = False
            GRB_Temperature.Visible = False
            GRB_SecondaryPY.Visible = False
            GRB_Paccidental.Visible = False
            CBX_SectionType.Visible = False
        Else
            GRB_4.Visible = True
            GRB_PrestressOptions.Visible = True
        End If
        CBX_Position2.Visible = IsChecked
        GRB_WalerPosition.Visible = IsChecked
    End Sub

    Private Sub CHK_ConnectToHeelBlock_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_ConnectToHeelBlock.CheckedChanged
        ' Show/Hide the Heel Block index
        CBX_HeelBlocks.Visible = CHK_ConnectToHeelBlock.Checked
    End Sub
#End Region

#Region " Offset Alpha editor "

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1N.Click
        ' Form-relative coordinates are built by adding the offsets of the tab control, the two
        ' group boxes and the button. The menu then opens 2 pixels right of the button's right
        ' edge and 23 pixels lower.
        Dim x As Integer = TabControl1.Location.X + EfgGroupBox1.Left + GRB_5.Left + sender.location.x + 2 + sender.width
        Dim y As Integer = TabControl1.Location.Y + EfgGroupBox1.Top + GRB_5.Top + sender.location.y + 23
        CNTM_Alpha.Show(Me, x, y)

    End Sub

    Private Sub Right0DegToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles Right0DegToolStripMenuItem.Click, Left180DegToolStripMenuItem.Click
        ' Each menu item's Tag holds its angle, so both items share this handler and copy the tag
        ' into the angle box.
        TXT_Angle.Text = sender.tag
    End Sub
#End Region

#Region " Show SLAB CALCS "

    Private Sub BTN_ShowCalcs_Click(sender As System.Object, e As System.EventArgs) Handles BTN_ShowCalcs.Click
        ' Reports exist only for calculated design sections. For other sections the click does
        ' nothing.
        If Project3D.DesignSections(ModMain.nDesignSection).IsCalculated Then
            Try
                Dim dir As String
                dir = XMLcalcDirectory
                Dim fname As String = "calc.html"
                ' The report gets the critical XML results of support MySPindexNew at stage
                ' MyStage1 and uses calc.html in XMLcalcDirectory. Errors appear in a message box
                ' titled with the program name.
                Dim MyXresult As New FRM_XMLcalcReview(nDesignSection,
                                                       Project3D.DesignSections(nDesignSection).Supports(MySPindexNew).GetXMLcriticalResults(MyStage1),
                                                       dir, fname)
            Catch ex As Exception
                MsgBox(ex.ToString, , MyProgName & ":  Error generating report")
            End Try

        End If

    End Sub

#End Region ' " Show SLAB CALCS "
End Class ' FRM_ModSupport
End Namespace
