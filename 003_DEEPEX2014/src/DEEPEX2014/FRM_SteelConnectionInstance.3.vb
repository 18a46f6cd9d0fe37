' Edits one steel connection in a modal dialog, for a connection on either a strut or a waler. The
' constructor clones the passed connection into C and loads the controls through the matching
' UpdateFRM overload. It then shows the dialog and, on acceptance, reads the controls back through
' the matching GetFRM overload. GetFRM writes the welds, the stub section and the rebuilt geometry
' into C, and a fresh clone of C then replaces the caller's object. The strut GetFRM clears
' GeometryUpdated when its geometry rebuild fails, and that stops the write-back, so the caller
' keeps its original connection.
Imports netDxf
Imports netDxf.Entities
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DevExpress.XtraEditors

Namespace DEEPEX2014
Partial Public Class FRM_SteelConnectionInstance
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Starts True and is cleared only by the strut GetFRM when its geometry rebuild throws; the
    ''' constructor checks it after GetFRM to decide whether to store the edit.
    ''' </summary>
    Private GeometryUpdated As Boolean = True
    ''' <summary>
    ''' The whole edit happens inside the constructor: setup, ShowDialog, then write-back; o is
    ''' ByRef so that an accepted edit can replace the caller's reference with a new object.
    ''' </summary>
    Public Sub New(ByRef o As Object, ByRef MyN As Object, ByRef P3 As Object)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        Me.UpdateDGVbase()
        Me.LAB_D1.Text = Project3D.GeneralInfo.UnitD
        Me.LAB_D2.Text = Project3D.GeneralInfo.UnitD
        Me.LAB_D3.Text = Project3D.GeneralInfo.UnitD
        Me.LAB_D4.Text = Project3D.GeneralInfo.UnitD
        Me.LAB_D5.Text = Project3D.GeneralInfo.UnitD
        Me.LAB_D6.Text = Project3D.GeneralInfo.UnitD
        Me.LAB_D7.Text = Project3D.GeneralInfo.UnitD
        Me.LAB_F1.Text = Project3D.GeneralInfo.UnitF
        Me.LAB_F2.Text = Project3D.GeneralInfo.UnitF
        Me.P33 = DirectCast(P3, Project3D_Deep)
        ' Work on a clone so that a cancelled or failed edit leaves the original connection
        ' untouched.
        C = DirectCast(o.Clone, SteelConnectionInstance)
        If C.STRUT_TAG_TYPE = 0 Then

            ' Only strut connections fill the stub-section list, using the size standard of the
            ' first design section.
            Call UpdateBeamListFromDataBase(Me.CBX_StubSection, P3.DesignSections(0).SizeStandard, ReadMetricSteelMemberDatabase, False, True, ReadCanadianSteelMemberDatabase)
            Me.s3 = Strut3DD.ReturnFromTag(P3.Struts3D, C.STRUT_TAG)
            Me.CHK_MatchChanges.Visible = True
            CHK_ConsiderMoment.Visible = False
            Call UpdateFRM(C, s3, Project3D)
        Else
            CHK_ConsiderMoment.Visible = True
            Me.w3 = WaleSegment.ReturnFromTag(Project3D.WaleSegments, C.STRUT_TAG)
            Call UpdateFRM(C, w3, Project3D)
            Me.CHK_MatchChanges.Visible = True
        End If

        If P3.Frame3DisCalculated Then
            ' Result tables are filled only after the 3D frame has been calculated, and they read
            ' results from the original object o, not from the clone.
            Call UpdateStiffResults(Me.DGV_STIFF, o.RES, MyN, C)
            Call UpdateStrutWeldTable(Me.DGV_WELDS, o, o.RES, MyN)
            Call UpdateStubConectionTable(Me.DGV_STUB_RES, o, o.res, MyN)
        End If


        ' ShowDialog blocks, so everything below runs after the user closes the form.
        Me.ShowDialog()
        If Me.GetVals = True Then
            If C.STRUT_TAG_TYPE = 0 Then
                Call GetFRM(C, Me.s3, P3)
            Else
                Call GetFRM(C, Me.w3, P3)
            End If
            ' A failed geometry rebuild skips the write-back, so o still refers to the unedited
            ' connection.
            If GeometryUpdated = False Then Exit Sub

            ' Duplicates are removed before cloning, so the stored copy and any matched
            ' connections do not carry them.
            Call C.RemoveDuplicateWelds()
            ' The caller's variable now points at a new clone; the form keeps its own working copy
            ' C.
            o = C.Clone(True)
            ' When checked, the accepted connection is propagated to the project's other
            ' connections, using the strut or waler matcher by tag type.
            If Me.CHK_MatchChanges.Checked = True Then

                If C.STRUT_TAG_TYPE = 0 Then

                    Call SteelConnectionGenerator.MatchStrutConnections(o, P3.SteelConnections, Project3D.GeneralInfo, P3.BearingPlates, P3)
                End If
                If C.STRUT_TAG_TYPE = 1 Then

                    Call SteelConnectionGenerator.MatchWalerConnections(o, P3.SteelConnections, Project3D.GeneralInfo, P3.BearingPlates, P3)
                End If

            End If
        End If

    End Sub
    Private Sub UpdateFRM(ByRef c As SteelConnectionInstance, ByRef s As Strut3DD, ByRef P3 As Project3D_Deep)
        Dim H As Boolean
        Dim B As Boolean
        Dim Circ As Boolean
        Dim Hsplit As Boolean
        ' Weld groups are chosen from the strut section: beam type 0 shows H-beam welds, type 2
        ' shows the box/split welds and type 1 shows circular welds.
        Select Case s.StrutSectionType
            Case = 0
                Select Case Project3D.Struts(s.SP_Index).BM.Type
                    Case = 0
                        H = True

                        UpdateHBeamWelds(c)
                    Case = 2
                        B = True
                        Hsplit = True
                    Case = 1
                        Circ = True

                End Select

        End Select

        'Doesn't make sense to have H or Chanel stubs:

        If B = True Or Circ = True Then
            ' With any stub (type above 0), the stub is what gets welded, so the circular group is
            ' hidden and H-beam welds are loaded instead.
            If c.ConnectionBeamType > 0 Then
                B = B
                Circ = False
                UpdateHBeamWelds(c)
            End If


        End If

        Me.GRB_WELDS_H_FLAT.Visible = H
        Me.GRB_WELDS_HS.Visible = B
        Me.GRB_WELDS_CIRC.Visible = Circ


        TXT_Name.Text = c.NAME
        TXT_AngHOR.Text = c.AngHOR
        CBX_StiffenerWeld.Text = c.StiffenerWeld
        CBX_StrutWeld.Text = c.BaseWeld
        CBX_StrutWeld.SelectedValue = c.BaseWeld


        ' The stub-type index is used directly as the combo index, so the combo order must match
        ' ConnectionBeamType values 0 to 3.
        CBX_STUB_TYPE.SelectedIndex = c.ConnectionBeamType
        CBX_StubSection.Text = c.ConnectorBeam.DES
        TXT_STUB_D.Text = c.ConnectorBeam.D
        TXT_STUB_L.Text = c.Stub_L
        TXT_STUB_T.Text = c.ConnectorBeam.bf
        TXT_STUB_STRUT_CLEAR.Text = c.Stub_C
        CBX_ConnectorWeld.Text = c.ConnectorWeld
        CBX_BASEPLATE_WELD.Text = c.BasePlateWeld
        Call UpdateDGV(c.Stiffeners, DGV)

        ' N_Available decides which end of the strut this connection sits on: it becomes False
        ' only for a general-type-0 strut using a second wale whose tag equals this connection's
        ' waler.
        Dim W As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, c.WALER_TAG)
        Dim N_Available As Boolean = True
        If s3.GENERALTYPE = 0 Then
            If s3.UseWaleN2 Then
                If c.WALER_TAG = P3.WaleSegments(s3.WL2_Index).Tag Then
                    N_Available = False
                End If
            End If
        End If
        Dim BPL As BearingPlate
        If N_Available = True Then
            ' Tags of two characters or fewer are treated as no plate attached, leaving BPL as
            ' Nothing.
            If s3.AttachedStartPlateTag.Length > 2 Then
                BPL = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, s3.AttachedStartPlateTag)
            End If
        Else
            If s3.AttachedEndPlateTag.Length > 2 Then
                BPL = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, s3.AttachedEndPlateTag)
            End If
        End If

        ' The base-plate weld input is offered only when a bearing plate is attached at this end.
        If BPL Is Nothing Then
            PAN_BASE_PL_WELD.Visible = False
        Else
            PAN_BASE_PL_WELD.Visible = True
        End If


    End Sub
    Private Sub UpdateFRM(ByRef c As SteelConnectionInstance, ByRef s As WaleSegment, ByRef P3 As Project3D_Deep)
        Dim H As Boolean = True
        Dim B As Boolean
        Dim Circ As Boolean
        Select Case s.WalerSectionType
            Case = 0
                Dim w As WaleSection = P3.WaleSections(s.WL_Index)
                H = True


                UpdateHBeamWelds(c)
        End Select

        TXT_Name.Text = c.NAME
        TXT_AngHOR.Text = c.AngHOR
        CBX_StiffenerWeld.Text = c.StiffenerWeld
        CBX_StrutWeld.Text = c.BaseWeld
        CBX_StrutWeld.SelectedValue = c.BaseWeld


        ' Waler connections have no stub, so the stub type is fixed at 0 and the stub group is
        ' hidden; the stub fields are still loaded so that GetFRM reads back unchanged values.
        CBX_STUB_TYPE.SelectedIndex = 0
        Me.GRB_WELDS_H_FLAT.Visible = True
        Me.GRB_WELDS_HS.Visible = B
        Me.GRB_WELDS_CIRC.Visible = Circ
        Me.GRB_STUB.Visible = False
        CBX_StubSection.Text = c.ConnectorBeam.DES
        TXT_STUB_D.Text = c.ConnectorBeam.D
        TXT_STUB_L.Text = c.Stub_L
        TXT_STUB_T.Text = c.ConnectorBeam.bf
        TXT_STUB_STRUT_CLEAR.Text = c.Stub_C
        CBX_ConnectorWeld.Text = c.ConnectorWeld
        CBX_BASEPLATE_WELD.Text = c.BasePlateWeld
        Call UpdateDGV(c.Stiffeners, DGV)

        Me.GRB_WELDS_H_FLAT.Visible = True
        CHK_ConsiderMoment.Checked = c.ConsiderMoment

    End Sub
    Private Sub GetFRM(ByRef C As SteelConnectionInstance, ByRef S As Strut3DD, ByRef P3 As Project3D_Deep)
        ' The horizontal angle is typed in degrees and passed through RAD, then used in the
        ' Math.Cos calls below, which take radians.
        Dim Ang As Double = Me.TXT_AngHOR.Text
        Ang = RAD(Ang)
        C.ConnectionBeamType = CBX_STUB_TYPE.SelectedIndex
        C.Stub_L = TXT_STUB_L.Text
        C.ConnectorBeam.bf = TXT_STUB_T.Text

        C.Stub_C = TXT_STUB_STRUT_CLEAR.Text
        C.ConnectorWeld = CBX_ConnectorWeld.Text
        Select Case S.StrutSectionType
            Case = 0
                Dim ms As Strut = Project3D.Struts(S.SP_Index)
                Select Case ms.BM.Type
                    Case = 0
                        Call GetHBeamWelds(C, P3)
                    Case = 2
                        'rectangular strut pipe
                        'Box Beam
                        Select Case C.ConnectionBeamType
                            Case = 0
                                Call GetRectWelds(C, P3)
                            Case = 1
                                Call GetPlateWelds(C, P3)
                            Case = 2, 3
                                Call GetHBeamWelds(C, P3)
                        End Select
                        'Shouldn't need to do UC beams, IF so then beam needs 4 walls

                    Case = 1
                        'cirular Strut pipe
                        Select Case C.ConnectionBeamType
                            Case 0
                                ' A circular strut without a stub gets a single weld around the
                                ' pipe, lengthened by 1/cos(Ang) for an angled connection; D=600
                                ' gives 600π≈1885 at 0° and about 3770 at 60°.
                                C.StrutWelds.Clear()
                                Dim W As New Weld
                                W.t = CBX_StrutWeld.Text
                                W.SideIndex = 0
                                W.L = (ms.BM.D) * Math.PI / Math.Cos(Ang)

                                C.StrutWelds.Add(W)
                            Case 1
                                Call GetPlateWelds(C, P3)
                            Case 2, 3
                                'Inner Beam C Or H
                                'Shouldn't really need to ever do this.
                                Call GetHBeamWelds(C, P3)

                        End Select
                End Select


        End Select
        C.NAME = TXT_Name.Text

        C.BasePlateWeld = CBX_BASEPLATE_WELD.Text
        C.BaseWeld = CBX_StrutWeld.Text

        ' Every strut weld takes the base weld size chosen in the combo, overriding the sizes set
        ' by the weld readers above.
        For Each W As Weld In C.StrutWelds
            W.t = C.BaseWeld
        Next
        C.StiffenerWeld = CBX_StiffenerWeld.Text

        Call C.ResetPlateSizes(P3)


        For Each ss As SteelStiffener In C.Stiffeners
            ss.SetPath(Project3D.GeneralInfo)
        Next
        ' Cleared first so that only an H stub with a chosen plate keeps a cover-plate tag.
        C.CoverPlateTag = ""
        Select Case C.ConnectionBeamType
            Case = 0

            Case = 1
                'Stub is Rectangle
                'Add to Stub plates later
                C.ConnectorBeam.Type = 6
                ' The rectangular stub is built as a flat plate D deep and T thick; D=200, T=20
                ' gives A=4000, Ixx=13,333,333, Sxx=133,333, Iyy=133,333, Syy=13,333 and DES
                ' "RE200x20".
                C.ConnectorBeam.D = TXT_STUB_D.Text
                C.ConnectorBeam.tw = TXT_STUB_T.Text
                C.ConnectorBeam.bf = TXT_STUB_T.Text
                C.ConnectorBeam.tf = 2 * C.ConnectorBeam.tw
                C.ConnectorBeam.IsFlat = True
                C.ConnectorBeam.A = C.ConnectorBeam.D * C.ConnectorBeam.tw
                C.ConnectorBeam.DES = "RE" & C.ConnectorBeam.D & "x" & C.ConnectorBeam.tw
                C.ConnectorBeam.Section = C.ConnectorBeam.DES
                C.ConnectorBeam.Ixx = (1 / 12) * C.ConnectorBeam.D ^ 3 * (C.ConnectorBeam.tw)
                C.ConnectorBeam.Iyy = (1 / 12) * C.ConnectorBeam.tw ^ 3 * (C.ConnectorBeam.D)
                C.ConnectorBeam.Sxx = C.ConnectorBeam.Ixx / (0.5 * C.ConnectorBeam.D)
                C.ConnectorBeam.Syy = C.ConnectorBeam.Iyy / (0.5 * C.ConnectorBeam.tw)
            Case = 2
                'Stub is C
                C.ConnectorBeam.DES = CBX_StubSection.Text
                GetSteelBeamFromDataBaseNew(C.ConnectorBeam.DES, C.ConnectorBeam, ReadMetricSteelMemberDatabase, Project3D.GeneralInfo.UnitSystem, True)
            Case = 3
                'Stub is H
                C.ConnectorBeam.DES = CBX_StubSection.Text
                GetSteelBeamFromDataBaseNew(C.ConnectorBeam.DES, C.ConnectorBeam, ReadMetricSteelMemberDatabase, Project3D.GeneralInfo.UnitSystem, True)

                ' Combo index 0 means no cover plate, and index k maps to BearingPlates(k-1).
                If CBX_STUB_PLATE.SelectedIndex > 0 Then
                    C.CoverPlateTag = P3.BearingPlates(CBX_STUB_PLATE.SelectedIndex - 1).TAG
                Else
                    C.CoverPlateTag = ""
                End If
        End Select
        ' Any exception in the geometry rebuild is reported and the edited connection is not
        ' accepted.
        Try
            Dim WS As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, C.WALER_TAG)
            Dim StrutNodes As New List(Of NODE)
            ' StrutNodes holds the wale segment's start and end nodes, and WalerNodes below holds
            ' the strut's; the angles computed later follow that assignment.
            StrutNodes = WS.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)
            Dim WalerNodes As New List(Of NODE)
            Dim StartLeft As Boolean = True

            WalerNodes = S3.GetStartEndNodes(0, P3.NODES, Project3D.GeneralInfo, P3.WaleSegments, False, P3, False, False)
            Dim PlateNode As New NODE(False)

            ' Same end selection as in UpdateFRM: the end node is used only when this connection
            ' belongs to the strut's second wale.
            If s3.GENERALTYPE = 0 Then
                If s3.UseWaleN2 Then
                    If C.WALER_TAG = P3.WaleSegments(s3.WL2_Index).Tag Then
                        StartLeft = False
                    End If
                End If
            End If

            If StartLeft = True Then
                PlateNode = WalerNodes(0)
            Else
                PlateNode = WalerNodes(1)
            End If

            '  RETURN WELD PROPERTIES IN DETAILED SIDE ELEVATION (SHOWING WALER SPLICE, )

            Dim WalerAngle As Double = FindAnglefromX(StrutNodes(0), StrutNodes(1))
            Dim WalerAngleRAD As Double = WalerAngle
            Dim STRUT_ANG As Double = FindAnglefromX(WalerNodes(0), WalerNodes(1))
            Dim SHIFT As Double = 0
            Dim P As BearingPlate
            ' N keeps the unshifted plate node; PlateNode may be moved below, and both are passed
            ' to the drawing-path generator.
            Dim N As NODE = PlateNode.Clone(False)
            'Adjust plate node for attachment plate LENGTH:
            If StartLeft = True Then
                If s3.AttachedStartPlateTag.Length > 2 Then
                    P = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, s3.AttachedStartPlateTag)
                    If P IsNot Nothing Then
                        ' The plate thickness, converted by ConvDX, is stretched by 1/|cos Ang|
                        ' along the strut; t1=25 with ConvDX=1 gives a shift of 25 at 0° and 50 at
                        ' 60°.
                        SHIFT += P.t1 * Project3D.GeneralInfo.ConvDX / Math.Abs(Math.Cos(Ang))

                        ' The node moves a negative distance along the strut's angle, pulling the
                        ' weld plane back by the plate thickness.
                        PlateNode = OffSetNodeObj(WalerNodes(0), -SHIFT, STRUT_ANG, 0)
                    End If
                End If

            Else
                If s3.AttachedEndPlateTag.Length > 2 Then
                    P = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, s3.AttachedEndPlateTag)
                    If P IsNot Nothing Then
                        SHIFT += P.t1 * Project3D.GeneralInfo.ConvDX / Math.Abs(Math.Cos(Ang))

                        PlateNode = OffSetNodeObj(WalerNodes(1), -SHIFT, STRUT_ANG, 0)
                    End If
                End If
            End If


            ' Drawing paths are set first, then the connection geometry is rebuilt from the waler
            ' and the strut; any throw in this block lands in the Catch.
            Call SteelConnectionGenerator.SetWeldDrawingPathsPlan(C, S, ANG, StartLeft, Project3D.GeneralInfo, WalerAngleRAD, PlateNode, WS, N, P3)
            Call SteelConnectionGenerator.SetFromWalerAndStrut(C, WS, s3, P3.WallPerimeters, P3.NODES, P3.NODES_VAR, StartLeft, False, P3.WaleSegments, Project3D.GeneralInfo, False, P3)
        Catch ex As Exception
            ' Makes the constructor exit without replacing o.
            GeometryUpdated = False
            MsgBox("The connection geometry could not be updated: " & ex.Message)
        End Try

    End Sub
    Private Sub GetFRM(ByRef C As SteelConnectionInstance, ByRef S As WaleSegment, ByRef P3 As Project3D_Deep)
        Dim Ang As Double = Me.TXT_AngHOR.Text
        Ang = RAD(Ang)
        ' The combo is read here but overwritten with 0 further down, so waler connections always
        ' end up with no stub.
        C.ConnectionBeamType = CBX_STUB_TYPE.SelectedIndex
        C.Stub_L = TXT_STUB_L.Text
        C.ConnectorBeam.bf = TXT_STUB_T.Text

        C.Stub_C = TXT_STUB_STRUT_CLEAR.Text
        Select Case S.WalerSectionType
            Case = 0

                Dim wl As WaleSection = P3.WaleSections(S.WL_Index)
                ' Only an H-section wale (type 0) reads its welds from the form; types 1 and 2
                ' leave the existing welds unchanged.
                Select Case wl.BM.Type
                    Case = 0
                        Call GetHBeamWeldsWaler(C, W3, P3)
                    Case = 2
                    Case = 1
                End Select
        End Select
        C.NAME = TXT_Name.Text
        C.BaseWeld = CBX_StrutWeld.Text


        For Each W As Weld In C.StrutWelds
            W.t = C.BaseWeld
        Next
        C.ConsiderMoment = CHK_ConsiderMoment.Checked
        C.StiffenerWeld = CBX_StiffenerWeld.Text
        C.ConnectionBeamType = 0
        C.BasePlateWeld = CBX_BASEPLATE_WELD.Text

        ' The first stiffener's T value is passed to the waler-to-waler generator, so at least one
        ' stiffener is expected.
        Dim SCL As Double = C.Stiffeners(0).T
        Dim WR2 As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, C.WALER_TAG)
        ' Rebuilds the connection between the connection's own waler (WR2) and the edited segment
        ' S, using the chosen base weld.
        Call SteelConnectionGenerator.SetWalerToWalerConnection(WR2, S, C, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSections, Project3D.GeneralInfo, True, SCL, C.BaseWeld, False, P3)

    End Sub

End Class
End Namespace
