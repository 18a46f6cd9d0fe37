' Runs a modal dialog for editing one wale segment of the 3D project. The two editing constructors
' follow the same path: fill the combo boxes from the shared Project3D collections, copy the
' segment into the private working copy WLS, load the controls, show the dialog, and, only when
' GetVals is True afterwards, read the controls back into WLS and copy it onto the segment.
' Several checkboxes then push a setting onto every segment in Project3D.WaleSegments. The index
' constructor goes on to rebuild brackets, steel connections and the FEM model. The XML
' constructor only registers the form's controls in an XML document and never shows the dialog.
Namespace DEEPEX2014
Partial Public Class FRM_3DWaleSegment
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Working copy that receives all edits, so the project's segment changes only after the user
    ''' confirms and CopyTo writes WLS back.
    ''' </summary>
    Private WLS As New WaleSegment(False, Nothing)

    ''' <summary>
    ''' Builds and localizes the form, then passes it to AddControlFormToXml under node; Project3D
    ''' is not read and the dialog is not shown.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)

    End Sub

    Public Sub New(ByVal indx As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        Dim i As Integer
        If Not Project3D.WallPerimeters Is Nothing Then
            For i = 0 To Project3D.WallPerimeters.Count - 1 Step 1
                CBX_WallPerimeter.Items.Add(Project3D.WallPerimeters.Item(i).Name)
            Next
        End If

        Update_DesignSectionList(CBX_DS2, Project3D.DesignSections)

        ' The start and end connection lists on both tabs are filled from the same segment list.
        UpdateWalerConnectionList(Project3D.WaleSegments, CBX_StartWaler)
        UpdateWalerConnectionList(Project3D.WaleSegments, CBX_EndWaler)
        UpdateWalerConnectionList(Project3D.WaleSegments, CBX_StartWaler2)
        UpdateWalerConnectionList(Project3D.WaleSegments, CBX_EndWaler2)

        ' The copy must happen before UpdateFrm and before the dialog opens, because GetFrm later
        ' writes into WLS.
        Project3D.WaleSegments(indx).CopyTo(WLS, True, Project3D)

        ' Uses the stored segment's section type to choose which section catalogue fills
        ' CBX_WalerSection.
        UpdateWalerCBX(Project3D.WaleSegments(indx).WalerSectionType)

        UpdateWalerExtendCBX(CBX_WalerStartExt, Project3D.WaleSegments)
        UpdateWalerExtendCBX(CBX_WalerEndExt, Project3D.WaleSegments)

        ' Passes the bracing lines of wall segment WS_Index on perimeter WP_Index, so the
        ' bracing-line choices match the segment's own wall.
        UpdateFrm(Project3D.WaleSegments(indx), Project3D.WallPerimeters(Project3D.WaleSegments(indx).WP_Index).SEGS(Project3D.WaleSegments(indx).WS_Index).BracingLines)

        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
        LAB_L3.Text = Project3D.GeneralInfo.UnitL
        LAB_L10.Text = Project3D.GeneralInfo.UnitL
        LAB_L11.Text = Project3D.GeneralInfo.UnitL
        LAB_L23.Text = Project3D.GeneralInfo.UnitL
        LAB_L22.Text = Project3D.GeneralInfo.UnitL
        LAB_L7.Text = Project3D.GeneralInfo.UnitL

        ' ShowDialog blocks; everything below runs after the user closes the form.
        Me.ShowDialog()

        If GetVals = True Then
            GetFrm(WLS, False)
            WLS.CopyTo(Project3D.WaleSegments(indx), True, Project3D)
            ' Each apply-to-all loop also overwrites the edited segment itself; CDbl throws if the
            ' text box does not hold a number.
            If CHK_ApplyToAll.Checked = True Then
                For i = 0 To Project3D.WaleSegments.Count - 1 Step 1
                    Project3D.WaleSegments(i).VerticalSpacingOption = CBX_VerticalSpacingOpt.SelectedIndex
                    Project3D.WaleSegments(i).VerticalSpacingUser = CDbl(TXT_LyUser.Text)
                Next
            End If
            If CHK_FrictApplyToAll.Checked = True Then
                For i = 0 To Project3D.WaleSegments.Count - 1 Step 1
                    Project3D.WaleSegments(i).FrictionReductionMode = CBX_FrictionMode.SelectedIndex
                    Project3D.WaleSegments(i).deltaInterface = CDbl(TXT_DeltaInterface.Text)
                Next
            End If
            ' Here the load option also copies the start and end fix-point types to every segment.
            If CHK_LoadToALL.Checked = True Then
                For i = 0 To Project3D.WaleSegments.Count - 1 Step 1
                    Project3D.WaleSegments(i).LoadAnalysisMode = CBX_LoadAnalysis.SelectedIndex
                    Project3D.WaleSegments(i).StartFixPointType = CBX_StartFixPointType.SelectedIndex
                    Project3D.WaleSegments(i).EndFixPointType = CBX_EndFixPointType.SelectedIndex
                Next
            End If
            If Me.CHK_StrutPositionAnalysis_ApplyToAll.Checked = True Then
                For i = 0 To Project3D.WaleSegments.Count - 1
                    Project3D.WaleSegments.Item(i).StrutPositionAnalysis = Me.CBX_StrutPositionAnalysis.SelectedIndex
                Next
            End If
            ' pra perimetro wp index
            If Me.CHK_ApplyOffsetToAll.Checked = True Then
                ' Uses the perimeter of the segment as just written back, so a perimeter change
                ' made in this dialog is honoured.
                ApplyOffsetToPerimeter(Project3D.WaleSegments(indx).WP_Index)
            End If
            ' Runs after the offsets are spread, so the project already holds the new offset
            ' values when brackets are considered.
            AskToGenerateBrackets(Project3D.WaleSegments(indx), indx, Project3D, CHK_ApplyOffsetToAll.Checked)
            Project3D.ResetStrutAnchorWalerDrawNodes()

            ' Connections are regenerated by WLS.Tag before the FEM model and the wale segments in
            ' the model are refreshed.
            SteelConnectionGenerator.RegenerateForMatchingWaleSegment(WLS.Tag, Project3D)

            Project3D.update3DFEM(2)
            Project3D.UpdateWaleSegmentsInModel()

        End If

    End Sub

    ''' <summary>
    ''' Gives every segment on wall perimeter idx_wp the offset type and offset of this form.
    ''' </summary>
    Private Sub ApplyOffsetToPerimeter(idx_wp As Integer)
        ' Segments are matched only by WP_Index; the offset text is assigned without CDbl and
        ' relies on implicit conversion to the property's type.
        For i = 0 To Project3D.WaleSegments.Count - 1
            If Project3D.WaleSegments.Item(i).WP_Index = idx_wp Then
                Project3D.WaleSegments.Item(i).OffsetFromWallType = Me.CBX_OffsetTypeFromWall.SelectedIndex
                Project3D.WaleSegments.Item(i).OffsetFromWall = TXT_OffsetWall.Text
            End If
        Next
    End Sub

    ''' <summary>
    ''' All arguments are late-bound Objects. WaleSeg must support CopyTo, OptOnlyBracingLine is
    ''' tested as a Boolean, and a negative WaleSegIndx skips the bracket and connection steps.
    ''' </summary>
    Public Sub New(ByRef WaleSeg As Object, ByRef WallPer As Object, ByRef OptOnlyBracingLine As Object,
                   ByRef B3LIST As Object, ByRef WaleSegIndx As Object)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        If Not Project3D.WallPerimeters Is Nothing Then
            For i = 0 To Project3D.WallPerimeters.Count - 1 Step 1
                CBX_WallPerimeter.Items.Add(Project3D.WallPerimeters.Item(i).Name)
            Next

        End If
        Update_DesignSectionList(CBX_DS2, Project3D.DesignSections)
        UpdateWalerConnectionList(Project3D.WaleSegments, CBX_StartWaler)
        UpdateWalerConnectionList(Project3D.WaleSegments, CBX_EndWaler)
        UpdateWalerConnectionList(Project3D.WaleSegments, CBX_StartWaler2)
        UpdateWalerConnectionList(Project3D.WaleSegments, CBX_EndWaler2)

        WaleSeg.CopyTo(WLS, True, Project3D)
        UpdateWalerCBX(CBX_WalerSectionType.SelectedIndex)
        UpdateWalerExtendCBX(CBX_WalerStartExt, Project3D.WaleSegments)
        UpdateWalerExtendCBX(CBX_WalerEndExt, Project3D.WaleSegments)

        ' Locks the bracing-line choice so the caller's bracing line cannot be changed.
        If OptOnlyBracingLine Then
            CBX_BracingLine.Enabled = False
        End If

        UpdateFrm(WaleSeg, B3LIST)

        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
        LAB_L3.Text = Project3D.GeneralInfo.UnitL
        LAB_L10.Text = Project3D.GeneralInfo.UnitL
        LAB_L11.Text = Project3D.GeneralInfo.UnitL
        LAB_L23.Text = Project3D.GeneralInfo.UnitL
        LAB_L22.Text = Project3D.GeneralInfo.UnitL

        Me.ShowDialog()

        If GetVals = True Then
            GetFrm(WLS, True)

            ' The bracing-line settings are read from the controls into WLS before WLS is copied
            ' back, so the caller's object gets them too.
            GetBracingLineOptions(WLS, B3LIST)

            ' Writes into the object the caller passed in, not into an entry looked up by index.
            WLS.CopyTo(WaleSeg, True, Project3D)
            If Me.CHK_ApplyOffsetToAll.Checked = True Then
                ApplyOffsetToPerimeter(WLS.WP_Index)
            End If
            If (WaleSegIndx >= 0) Then
                AskToGenerateBrackets(Project3D.WaleSegments(WaleSegIndx), WaleSegIndx, Project3D, CHK_ApplyOffsetToAll.Checked)

                SteelConnectionGenerator.RegenerateForMatchingWaleSegment(WLS.Tag, Project3D)
            End If
            If CHK_ApplyToAll.Checked = True Then
                For i = 0 To Project3D.WaleSegments.Count - 1 Step 1
                    Project3D.WaleSegments(i).VerticalSpacingOption = CBX_VerticalSpacingOpt.SelectedIndex
                    Project3D.WaleSegments(i).VerticalSpacingUser = CDbl(TXT_LyUser.Text)
                Next
            End If
            If CHK_FrictApplyToAll.Checked = True Then
                For i = 0 To Project3D.WaleSegments.Count - 1 Step 1
                    Project3D.WaleSegments(i).FrictionReductionMode = CBX_FrictionMode.SelectedIndex
                    Project3D.WaleSegments(i).deltaInterface = CDbl(TXT_DeltaInterface.Text)
                Next
            End If
            If CHK_LoadToALL.Checked = True Then
                For i = 0 To Project3D.WaleSegments.Count - 1 Step 1
                    Project3D.WaleSegments(i).LoadAnalysisMode = CBX_LoadAnalysis.SelectedIndex
                Next
            End If

            ' Unlike the index constructor, this path refreshes only the draw nodes, not the FEM
            ' model.
            Project3D.ResetStrutAnchorWalerDrawNodes()
        End If

    End Sub

#Region "form translation"


    Private Sub InitFormLocale()
        Try
            ' Any localization error is swallowed, and the form keeps its designer text.
            MOD_Localization.InitFormLocale(Me)

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "common code in both sub routines"

    ''' <summary>
    ''' 0 lists wale sections, 1 hydraulic walers (with the edit button shown), 2 timber sections
    ''' and 3 slabs. Any other value leaves the list empty and the button's visibility unchanged.
    ''' </summary>
    Private Sub UpdateWalerCBX(ByRef SecType As Integer)
        CBX_WalerSection.Items.Clear()
        Select Case SecType
            Case 1
                For i = 0 To Project3D.HydraulicWalers.Count - 1 Step 1
                    CBX_WalerSection.Items.Add(Project3D.HydraulicWalers(i).Name)
                Next
                BTN_EDIT_HYD.Visible = True
            Case 0
                For i = 0 To Project3D.WaleSections.Count - 1 Step 1
                    CBX_WalerSection.Items.Add(Project3D.WaleSections(i).Name)
                Next
                BTN_EDIT_HYD.Visible = False
            Case 2
                For i = 0 To Project3D.TimberWalerSections.Count - 1 Step 1
                    CBX_WalerSection.Items.Add(Project3D.TimberWalerSections(i).Name)

                Next
                BTN_EDIT_HYD.Visible = False
            Case 3
                BTN_EDIT_HYD.Visible = False
                Try
                    CBX_WalerSection.Items.Clear()
                    Dim j As Integer

                    ' Slabs is an array. If it is Nothing, the exception is caught and the list
                    ' stays empty after the Clear above.
                    For j = 0 To Project3D.Slabs.GetUpperBound(0) Step 1


                        CBX_WalerSection.Items.Add(Project3D.Slabs(j).Name)

                    Next j


                Catch ex As Exception

                    Exit Sub

                End Try
        End Select
    End Sub

    Private Sub UpdateBracingLineCBX(ByRef BL As List(Of BracingLine3D), ByRef CBX As System.Windows.Forms.ComboBox)
        CBX.Items.Clear()
        ' Placeholder at index 0, so combo index = bracing-line index + 1.
        CBX.Items.Add("Not attached to a bracing line")
        For i = 0 To BL.Count - 1 Step 1
            CBX.Items.Add(BL(i).Name)
        Next
    End Sub

    Private Sub SelectCBXbracingLineFromTag(ByRef W As WaleSegment, ByRef BL3 As List(Of BracingLine3D))
        Dim TAG As String = ""
        ' A segment not connected to a bracing line gets an empty tag, which selects the
        ' placeholder.
        If W.ConnectToBracingLine = True Then
            TAG = W.ConnectedBracingLineTag
        End If
        SelectCBXbracingLineFromTag(TAG, BL3, CBX_BracingLine)
    End Sub
    Private Sub SelectCBXbracingLineFromTag(ByRef TAG As String, ByRef BL3 As List(Of BracingLine3D), ByRef CBX As System.Windows.Forms.ComboBox)
        If TAG = "" Then
            CBX.SelectedIndex = 0
        Else
            For i = 0 To BL3.Count - 1 Step 1
                ' Tags are compared without regard to case. For example, a match at BL3(2) selects
                ' index 3. With duplicate tags the last match wins, and with no match the
                ' selection is left as it was.
                If BL3(i).Tag.ToUpper = TAG.ToUpper Then
                    CBX.SelectedIndex = i + 1
                End If
            Next
        End If

    End Sub

#End Region

End Class
End Namespace
