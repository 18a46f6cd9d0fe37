' Edits the list of segmental lining panels and the joints they reference, working on a clone of
' the holder passed in. The constructor fills the list and joint combos, shows itself modally, and
' copies the clone back only when OK was pressed. Selecting a list entry loads that panel into the
' controls through UpdateFRM. Validated and SelectionChangeCommitted handlers write each edit
' straight into the selected panel of the clone and most of them then redraw the cross-section and
' top-view previews. Joints are stored on panels by TAG, and the combos translate between tags and
' list positions with an extra leading "Not selected" entry.
Imports DevExpress.XtraReports.UI

Imports MODprojectInfo
Imports MOD_SegmentalLining
Imports MOD_RC_Slab
Imports MOD_3D_Project
Imports MOD_GEO_FORMULAS
Imports MOD_VARIE3D
Imports MODgraphs
Imports MOD_DrawDeepEX2D
Imports MOD_GeoMath
Imports MOD_DMSM_ZalreRel_Tools

Namespace DEEPEX2014

Partial Public Class FRM_SegmentalLining

    ''' <summary>
    ''' Set only by the OK button; the constructor reads it after ShowDialog returns to decide
    ''' whether the edits are copied back to the caller.
    ''' </summary>
    Public GetVals As Boolean

    ''' <summary>
    ''' Working copy edited by every handler; the caller's holder is replaced by a clone of it only
    ''' on OK, so Cancel leaves the caller's data untouched.
    ''' </summary>
    Private val As New TunnelSegmentSectionHolder
    Private bmpGEN As Bitmap
    Private bmpTOP As Bitmap
    ''' <summary>
    ''' Shared between the section drawing and the top view: the top view reuses its X range and
    ''' scale so both previews line up horizontally.
    ''' </summary>
    Private MyG As New GraphSetting


    ''' <summary>
    ''' Opens the dialog modally from inside the constructor, so the caller's object is updated
    ''' through the ByRef parameter once the dialog is hidden. n is the panel to preselect; a
    ''' negative n selects the first panel if any exists.
    ''' </summary>
    Friend Sub New(ByRef o As TunnelSegmentSectionHolder, ByRef n As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        UpdateJointCBX(CBX_StartJoint, o.JOINTS)
        UpdateJointCBX(CBX_EndJoint, o.JOINTS)

        ' The tag counter is saved before any editing so that Cancel can put it back, discarding
        ' any advance made while the dialog was open.
        Dim nn As Integer = SegmentalLining.CounterNextSegmentalLining
        val = o.Clone


        For Each s As SegmentalLining In o.PANELS

            LST.Items.Add(s.Name)

        Next

        If n >= 0 Then
            ' Clamped to the last entry, e.g. n = 5 with 3 panels selects index 2.
            LST.SelectedIndex = Math.Min(n, LST.Items.Count - 1)
            BTN_DELETE.Enabled = True
            BTN_Clone.Enabled = True
        Else
            If LST.Items.Count > 0 Then LST.SelectedIndex = 0
        End If

        UpdateMyUnits(Project3D.GeneralInfo)


        ' Blocks until OK or Cancel hides the form; the code below runs only after that.
        Me.ShowDialog()

        If GetVals Then
            o = val.Clone
        Else
            SegmentalLining.CounterNextSegmentalLining = nn
        End If


    End Sub

    ''' <summary>
    ''' Entry 0 is always "Not selected", so joint list position k sits at combo index k + 1; the
    ''' joint handlers subtract 1 and UpdateFRM adds 1 to keep this offset.
    ''' </summary>
    Private Sub UpdateJointCBX(ByRef c As ComboBox, ByRef L As List(Of SegmentalJoint))

        c.Items.Clear()

        c.Items.Add("Not selected")

        For Each s As SegmentalJoint In L

            c.Items.Add(s.Name)

        Next

    End Sub

    ''' <summary>
    ''' Setting SelectedIndex here fires the SelectedIndexChanged handlers, which toggle the
    ''' dependent panels, but not SelectionChangeCommitted, which fires only on user action, so
    ''' loading a panel never writes values back into it.
    ''' </summary>
    Private Sub UpdateFRM(ByRef o As SegmentalLining)
        TXT_Name.Text = o.Name
        CBX_CAT.SelectedIndex = o.Category
        CBX_Shape.SelectedIndex = o.Shape

        CBX_RADIUS_TYPE.SelectedIndex = o.RADIUS_TYPE
        CBX_TAPER_DEFINE.SelectedIndex = o.TAPER_DEFINITION

        TXT_r.Text = o.r
        TXT_Width.Text = o.width

        TXT_Thickness.Text = o.T

        TXT_RadialSlantDeg.Text = o.RadialSlant_DEG
        TXT_RadialSlantOffset.Text = o.RadialSland_Offset

        TXT_TaperAngleRight.Text = o.taperAngleRight
        TXT_TaperAngleLeft.Text = o.taperAngleLeft
        TXT_TaperLongEnd.Text = o.taperLongEnd
        TXT_TaperLongStart.Text = o.taperLongStart
        TXT_TaperOffsetLeft.Text = o.taperOffsetLeft
        TXT_TaperOffsetRight.Text = o.taperOffsetRight
        TXT_TaperVerticalEnd.Text = o.taperVerticalEnd
        TXT_TaperVerticalStar.Text = o.taperVerticalStart


        CBX_RadialSlantType.SelectedIndex = o.RADIAL_SLANT_TYPE

        TXT_THETA.Text = o.THETA_DEG
        TXT_CenterOffset.Text = o.CenterOffsetFromStart

        Dim i As Integer
        ' Joints are stored on the panel by TAG; the lookup turns that into a list position, and
        ' the +1 skips the "Not selected" entry, so a lookup result of -1 shows "Not selected".
        i = SegmentalJoint.ReturnIndexFromTag(val.JOINTS, o.TAG_JOINT_LEFT)
        CBX_StartJoint.SelectedIndex = i + 1

        i = SegmentalJoint.ReturnIndexFromTag(val.JOINTS, o.TAG_JOINT_RIGHT)
        CBX_EndJoint.SelectedIndex = i + 1

        CBX_TAPER_CIRC.SelectedIndex = o.TAPER_CIRCUMFERANCE_TYPE


    End Sub
    ''' <summary>
    ''' Index 0 shows the taper angle inputs, index 1 the taper offset inputs.
    ''' </summary>
    Private Sub CBX_TAPER_DEFINE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TAPER_DEFINE.SelectedIndexChanged
        Select Case CBX_TAPER_DEFINE.SelectedIndex
            Case 0
                PAN_TAPER_ANGLES.Visible = True
                PAN_TAPER_OFFSETS.Visible = False
            Case 1
                PAN_TAPER_ANGLES.Visible = False
                PAN_TAPER_OFFSETS.Visible = True

        End Select
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        GetVals = True
        ' Hiding ends the modal ShowDialog loop so the constructor can continue and read GetVals.
        Me.Hide()

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click

        Me.Hide()

    End Sub

    ''' <summary>
    ''' Index 0 hides both radial slant inputs; 1 shows the angle input and 2 shows the offset
    ''' input.
    ''' </summary>
    Private Sub CBX_RadialSlantType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_RadialSlantType.SelectedIndexChanged

        Select Case CBX_RadialSlantType.SelectedIndex

            Case 1
                PAN_RAD_SLANT_ANGLE.Visible = True
                PAN_RAD_SLANT_OFFSET.Visible = False
            Case 2
                PAN_RAD_SLANT_ANGLE.Visible = False
                PAN_RAD_SLANT_OFFSET.Visible = True
            Case 0
                PAN_RAD_SLANT_ANGLE.Visible = False
                PAN_RAD_SLANT_OFFSET.Visible = False


        End Select


    End Sub

    ''' <summary>
    ''' Only the trapezoidal shape (index 1) shows the taper group; every other shape hides it.
    ''' </summary>
    Private Sub CBX_Shape_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Shape.SelectedIndexChanged

        Dim v As Boolean
        Select Case CBX_Shape.SelectedIndex


            Case 0 'RECTANGULAR
                v = False


            Case 1 'TRAPEZOIDAL
                v = True

            Case 2 'ROMBOIDAL
                v = False

            Case 3 'HONEYCOMB
                v = False


        End Select

        GRB_TAPER.Visible = v


    End Sub

    Private Sub CBX_CAT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_CAT.SelectedIndexChanged


        ' Categories 1 and 2 show the radial slant group; any other category hides it.
        If CBX_CAT.SelectedIndex = 1 Or CBX_CAT.SelectedIndex = 2 Then
            GRB_RADIAL_SLANT.Visible = True

        Else
            GRB_RADIAL_SLANT.Visible = False

        End If


    End Sub

    ''' <summary>
    ''' Every selection change reloads the controls from the chosen panel and redraws; with no
    ''' selection the edit group and the clone/delete buttons are disabled.
    ''' </summary>
    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged


        Dim i As Integer = LST.SelectedIndex

        If i < 0 Then
            GRB.Enabled = False
            BTN_Clone.Enabled = False
            BTN_DELETE.Enabled = False
        Else
            GRB.Enabled = True
            UpdateFRM(val.PANELS(i))
            BTN_Clone.Enabled = True
            BTN_DELETE.Enabled = True

        End If

        UpdateSegmentDrawing()

    End Sub

    ''' <summary>
    ''' A new panel copies the last panel's settings when one exists, otherwise it starts from the
    ''' default constructor. It gets a fresh tag and a name from the current count, e.g. with 3
    ''' panels it is named "P4".
    ''' </summary>
    Private Sub BTN_ADD_Click(sender As Object, e As EventArgs) Handles BTN_ADD.Click

        Dim o As SegmentalLining
        o = New SegmentalLining(False)


        If val.PANELS.Count > 0 Then
            o = val.PANELS(val.PANELS.Count - 1).Clone(False)
        End If

        o.TAG = SegmentalLining.GetNextTag
        o.Name = "P" & (val.PANELS.Count + 1)
        val.PANELS.Add(o)
        LST.Items.Add(o.Name)
        LST.Enabled = True

        ' Selecting the new entry triggers LST_SelectedIndexChanged, which loads it into the
        ' controls and redraws.
        LST.SelectedIndex = LST.Items.Count - 1
        BTN_DELETE.Enabled = True
        BTN_Clone.Enabled = True
    End Sub

    Private Sub BTN_DELETE_Click(sender As Object, e As EventArgs) Handles BTN_DELETE.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        ' The panel list and the list box are removed at the same index so that positions stay in
        ' step; every handler indexes val.PANELS by LST.SelectedIndex.
        val.PANELS.RemoveAt(i)
        LST.Items.RemoveAt(i)

        If LST.Items.Count > 0 Then
            ' Moves to the previous entry, or stays at 0 when the first was deleted, e.g. deleting
            ' index 0 of 3 selects the new index 0.
            LST.SelectedIndex = Math.Max(i - 1, 0)
        Else
            BTN_DELETE.Enabled = False
            BTN_Clone.Enabled = False
            LST.Enabled = False
            GRB.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Appends a copy of the selected panel with a new tag and a count-based name, then selects it
    ''' so the copy is loaded into the controls.
    ''' </summary>
    Private Sub BTN_Clone_Click(sender As Object, e As EventArgs) Handles BTN_Clone.Click

        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        If val.PANELS.Count = 0 Then Exit Sub

        Dim o As New SegmentalLining(False)
        o = val.PANELS(i).Clone(False)


        o.TAG = SegmentalLining.GetNextTag
        o.Name = "P" & val.PANELS.Count + 1
        val.PANELS.Add(o)
        LST.Items.Add(o.Name)
        LST.SelectedIndex = LST.Items.Count - 1

    End Sub

    ''' <summary>
    ''' LAB_D1 to LAB_D10 take the project's UnitD string and LAB_L1 takes its UnitL string.
    ''' </summary>
    Private Sub UpdateMyUnits(ByRef MyI As ProjectInformation)

        '' Controlled as LENGTH 
        LAB_D1.Text = MyI.UnitD
        LAB_D2.Text = MyI.UnitD
        LAB_D3.Text = MyI.UnitD
        LAB_D4.Text = MyI.UnitD
        LAB_D5.Text = MyI.UnitD
        LAB_D6.Text = MyI.UnitD
        LAB_D7.Text = MyI.UnitD
        LAB_D8.Text = MyI.UnitD
        LAB_D9.Text = MyI.UnitD
        LAB_D10.Text = MyI.UnitD

        LAB_L1.Text = MyI.UnitL

    End Sub

    ''' <summary>
    ''' An empty name is stored as a single space, and the list entry is refreshed from the stored
    ''' name. With no selection, tag is -1 and the exception is swallowed silently.
    ''' </summary>
    Private Sub TXT_Name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated

        ErrorProvider1.SetError(sender, "")
        Try
            Dim x As String
            Dim tag As Integer = LST.SelectedIndex


            If Not TXT_Name.Text = "" Then
                x = TXT_Name.Text
                val.PANELS(tag).Name = x
            Else
                val.PANELS(tag).Name = " "
            End If

            LST.Items(tag) = val.PANELS(tag).Name

        Catch ex As Exception

        End Try
    End Sub


    ' Text that is not a number is flagged, and the boxes show the stored values again.
    Private Sub RejectNumber(sender As Object, ex As Exception)
        If LST.SelectedIndex < 0 Then Return
        ErrorProvider1.SetError(sender, ex.Message)
        UpdateFRM(val.PANELS(LST.SelectedIndex))
    End Sub

    ''' <summary>
    ''' Writes the thickness, then redraws whether or not the text was accepted.
    ''' </summary>
    Private Sub TXT_THICKNESS_Validated(sender As Object, e As EventArgs) Handles TXT_Thickness.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As Double
            Dim tag As Integer = LST.SelectedIndex
            ' The Double conversion of the text throws on empty or non-numeric input. The catch
            ' then flags the box and shows the stored values again. With no
            ' template selected, tag is -1 and the indexing throws the same way. The other numeric
            ' handlers convert the same way.
            s = sender.Text
            val.PANELS(tag).T = s


        Catch ex As Exception
            RejectNumber(sender, ex)
        End Try


        UpdateSegmentDrawing()
    End Sub

    Private Sub TXT_R_Validated(sender As Object, e As EventArgs) Handles TXT_r.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As Double
            Dim tag As Integer = LST.SelectedIndex
            s = sender.Text
            val.PANELS(tag).r = s

        Catch ex As Exception
            RejectNumber(sender, ex)
        End Try

        UpdateSegmentDrawing()
    End Sub



    ''' <summary>
    ''' Stores the center offset; unlike the other numeric handlers it does not redraw the previews.
    ''' </summary>
    Private Sub TXT_CenterOffset_Validated(sender As Object, e As EventArgs) Handles TXT_CenterOffset.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As Double
            Dim tag As Integer = LST.SelectedIndex
            s = sender.Text
            val.PANELS(tag).CenterOffsetFromStart = s

        Catch ex As Exception
            RejectNumber(sender, ex)
        End Try
    End Sub


    Private Sub TXT_THETA_Validated(sender As Object, e As EventArgs) Handles TXT_THETA.Validated
        ErrorProvider1.SetError(sender, "")


        Try
            Dim s As Double
            Dim tag As Integer = LST.SelectedIndex
            s = sender.Text
            val.PANELS(tag).THETA_DEG = s


        Catch ex As Exception
            RejectNumber(sender, ex)
        End Try


        UpdateSegmentDrawing()
    End Sub

    Private Sub TXT_Width_Validated(sender As Object, e As EventArgs) Handles TXT_Width.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As Double
            Dim tag As Integer = LST.SelectedIndex
            s = sender.Text
            val.PANELS(tag).width = s

        Catch ex As Exception
            RejectNumber(sender, ex)
        End Try

        UpdateSegmentDrawing()
    End Sub

    Private Sub TXT_TXTtaperAngleLeft_Validated(sender As Object, e As EventArgs) Handles TXT_TaperAngleLeft.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As Double
            Dim tag As Integer = LST.SelectedIndex
            s = sender.Text
            val.PANELS(tag).taperAngleLeft = s

        Catch ex As Exception
            RejectNumber(sender, ex)
        End Try
        UpdateSegmentDrawing()
    End Sub

    Private Sub TXT_TXTtaperAngleRight_Validated(sender As Object, e As EventArgs) Handles TXT_TaperAngleRight.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As Double
            Dim tag As Integer = LST.SelectedIndex
            s = sender.Text
            val.PANELS(tag).taperAngleRight = s

        Catch ex As Exception
            RejectNumber(sender, ex)
        End Try
        UpdateSegmentDrawing()
    End Sub

    Private Sub TXT_TXTtaperOffsetLeft_Validated(sender As Object, e As EventArgs) Handles TXT_TaperOffsetLeft.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As Double
            Dim tag As Integer = LST.SelectedIndex
            s = sender.Text
            val.PANELS(tag).taperOffsetLeft = s

        Catch ex As Exception
            RejectNumber(sender, ex)
        End Try

        UpdateSegmentDrawing()
    End Sub

    Private Sub TXT_TXTtaperOffsetRight_Validated(sender As Object, e As EventArgs) Handles TXT_TaperOffsetRight.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As Double
            Dim tag As Integer = LST.SelectedIndex
            s = sender.Text
            val.PANELS(tag).taperOffsetRight = s

        Catch ex As Exception
            RejectNumber(sender, ex)
        End Try
        UpdateSegmentDrawing()

    End Sub

    Private Sub TXT_TXTtaperLongEnd_Validated(sender As Object, e As EventArgs) Handles TXT_TaperLongEnd.Validated

        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As Double
            Dim tag As Integer = LST.SelectedIndex
            s = sender.Text
            val.PANELS(tag).taperLongEnd = s

        Catch ex As Exception
            RejectNumber(sender, ex)
        End Try
        UpdateSegmentDrawing()

    End Sub

    Private Sub TXT_TXTtaperLongStart_Validated(sender As Object, e As EventArgs) Handles TXT_TaperLongStart.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As Double
            Dim tag As Integer = LST.SelectedIndex
            s = sender.Text
            val.PANELS(tag).taperLongStart = s

        Catch ex As Exception
            RejectNumber(sender, ex)
        End Try
        UpdateSegmentDrawing()

    End Sub

    Private Sub TXT_TXTtaperVerticalStart_Validated(sender As Object, e As EventArgs) Handles TXT_TaperVerticalStar.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As Double
            Dim tag As Integer = LST.SelectedIndex
            s = sender.Text
            val.PANELS(tag).taperVerticalStart = s

        Catch ex As Exception
            RejectNumber(sender, ex)
        End Try
        UpdateSegmentDrawing()

    End Sub

    Private Sub TXT_TXTtaperVerticalEnd_Validated(sender As Object, e As EventArgs) Handles TXT_TaperVerticalEnd.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As Double
            Dim tag As Integer = LST.SelectedIndex
            s = sender.Text
            val.PANELS(tag).taperVerticalEnd = s

        Catch ex As Exception
            RejectNumber(sender, ex)
        End Try
        UpdateSegmentDrawing()

    End Sub


    Private Sub TXT_RadialSlantDeg_Validated(sender As Object, e As EventArgs) Handles TXT_RadialSlantDeg.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As Double
            Dim tag As Integer = LST.SelectedIndex
            s = sender.Text
            val.PANELS(tag).RadialSlant_DEG = s

        Catch ex As Exception
            RejectNumber(sender, ex)
        End Try
        UpdateSegmentDrawing()

    End Sub

    Private Sub TXT_RadialSlantOffset_Validated(sender As Object, e As EventArgs) Handles TXT_RadialSlantOffset.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As Double
            Dim tag As Integer = LST.SelectedIndex
            s = sender.Text
            val.PANELS(tag).RadialSland_Offset = s

        Catch ex As Exception
            RejectNumber(sender, ex)
        End Try
        UpdateSegmentDrawing()

    End Sub

    ''' <summary>
    ''' Stores the category index on the panel; the group visibility is handled separately in
    ''' CBX_CAT_SelectedIndexChanged. Errors such as no selection are swallowed.
    ''' </summary>
    Private Sub CBX_CAT_Committed(sender As Object, e As EventArgs) Handles CBX_CAT.SelectionChangeCommitted
        ErrorProvider1.SetError(sender, "")
        Try
            Dim tag As Integer = LST.SelectedIndex
            val.PANELS(tag).Category = CBX_CAT.SelectedIndex

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Stores the circumferential taper type and redraws; the panel visibility follows from
    ''' CBX_TAPER_CIRC_SelectedIndexChanged.
    ''' </summary>
    Private Sub CBX_TAPER_CIRC_Committed(sender As Object, e As EventArgs) Handles CBX_TAPER_CIRC.SelectionChangeCommitted
        ErrorProvider1.SetError(sender, "")
        Try
            Dim tag As Integer = LST.SelectedIndex
            val.PANELS(tag).TAPER_CIRCUMFERANCE_TYPE = CBX_TAPER_CIRC.SelectedIndex

        Catch ex As Exception

        End Try
        UpdateSegmentDrawing()

    End Sub


    Private Sub CBX_RADIUS_TYPE_Committed(sender As Object, e As EventArgs) Handles CBX_RADIUS_TYPE.SelectionChangeCommitted
        ErrorProvider1.SetError(sender, "")
        Try
            Dim tag As Integer = LST.SelectedIndex
            val.PANELS(tag).RADIUS_TYPE = CBX_RADIUS_TYPE.SelectedIndex

        Catch ex As Exception

        End Try

        UpdateSegmentDrawing()

    End Sub

    ''' <summary>
    ''' Stores the shape index; no redraw is triggered here.
    ''' </summary>
    Private Sub CBX_SHAPE_Committed(sender As Object, e As EventArgs) Handles CBX_Shape.SelectionChangeCommitted
        ErrorProvider1.SetError(sender, "")
        Try
            Dim tag As Integer = LST.SelectedIndex
            val.PANELS(tag).Shape = CBX_Shape.SelectedIndex

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Subtracting 1 undoes the "Not selected" offset: combo index 0 clears the joint tag, and
    ''' index k stores the TAG of joint k - 1.
    ''' </summary>
    Private Sub CBX_JOINT_START_Committed(sender As Object, e As EventArgs) Handles CBX_StartJoint.SelectionChangeCommitted
        ErrorProvider1.SetError(sender, "")
        Try
            Dim tag As Integer = LST.SelectedIndex
            Dim j As Integer = CBX_StartJoint.SelectedIndex - 1

            If j < 0 Then
                val.PANELS(tag).TAG_JOINT_LEFT = ""
            Else
                val.PANELS(tag).TAG_JOINT_LEFT = val.JOINTS(j).TAG

            End If


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same mapping as the start joint, applied to the right-hand joint tag.
    ''' </summary>
    Private Sub CBX_JOINT_END_Committed(sender As Object, e As EventArgs) Handles CBX_EndJoint.SelectionChangeCommitted
        ErrorProvider1.SetError(sender, "")
        Try
            Dim tag As Integer = LST.SelectedIndex
            Dim j As Integer = CBX_EndJoint.SelectedIndex - 1

            If j < 0 Then
                val.PANELS(tag).TAG_JOINT_RIGHT = ""
            Else
                val.PANELS(tag).TAG_JOINT_RIGHT = val.JOINTS(j).TAG

            End If

        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Redraws both previews for the selected panel; any drawing error is swallowed so that an
    ''' invalid value does not break editing.
    ''' </summary>
    Private Sub UpdateSegmentDrawing()
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub

        Try

            Dim o As SegmentalLining = val.PANELS(i)
            UpdateSegmentDrawing(o)

            UpdateSegmentTopView(o)


        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Draws the panel's cross-section into a new bitmap sized to PBX and swaps it in.
    ''' </summary>
    Private Sub UpdateSegmentDrawing(ByRef o As SegmentalLining)

        bmpGEN = New Bitmap(PBX.Width, PBX.Height)
        Dim g As Graphics = Graphics.FromImage(bmpGEN)

        Dim angRad As Double = RAD(o.THETA_DEG)

        ' Half the arc length r times theta, at least 1, e.g. r = 5 and theta = 60 degrees gives 5
        ' * 1.0472 / 2 = 2.618.
        Dim Xma As Double = Math.Max(1, o.r * angRad / 2)

        If Xma = 0.0 Then Xma = 5


        MyG.Xmax = Xma
        ' Leaves 25 percent headroom above the radius vertically.
        MyG.Ymax = o.r * 1.25

        MyG.Xmin = Xma * -1
        MyG.Ymin = 0


        MyG.SameScales = True
        MyG.UseAutoScale = True
        SetDrawingScales(MyG, PBX.Width, PBX.Height, 0, 0)
        ' Both axes take the smaller of the two fitted scales so the drawing keeps its proportions
        ' and fits the box in both directions.
        MyG.ScaleX = Math.Min(MyG.ScaleX, MyG.ScaleY)
        MyG.ScaleY = MyG.ScaleX

        ' The X range is recomputed to span the whole box width centered on 0, e.g. width 400 px
        ' at scale 50 gives Xmin = -4 and Xmax = 4.
        MyG.Xmin = (0 - PBX.Width) / MyG.ScaleX / 2
        MyG.Xmax = Math.Abs(MyG.Xmin)

        g.Clear(PBX.BackColor)

        ' A positioned instance at reference angle 0 describes the selected panel so the shared
        ' drawing routine can draw it alone.
        Dim cp As New SegmentalLiningPositioned(False)
        cp.THETA = o.THETA_DEG
        cp.THETA_REF = 0
        cp.SectionIndex = LST.SelectedIndex
        cp.SectionTag = o.TAG
        DrawDeepEX2D.DrawSegmentalLiningPositions(g, MyG, 0, 0, Project3D.GeneralInfo, cp, 0, val, Brushes.LightGray, 0, 0, val.JOINTS, val.PANELS, False)

        g.Dispose()
        ' The previous image is disposed only after the new one is assigned, so the box never
        ' holds a disposed bitmap while its GDI resources are released.
        Dim oldImg As Image = PBX.Image
        PBX.Image = bmpGEN
        If oldImg IsNot Nothing Then oldImg.Dispose()
        PBX.Refresh()


    End Sub

    ''' <summary>
    ''' Draws the plan view of the selected panel into a bitmap sized to PBX_TOP_VIEW, using the
    ''' cross-section's horizontal scale and range.
    ''' </summary>
    Private Sub UpdateSegmentTopView(ByRef o As SegmentalLining)

        bmpTOP = New Bitmap(PBX_TOP_VIEW.Width, PBX_TOP_VIEW.Height)
        Dim g As Graphics = Graphics.FromImage(bmpTOP)

        Dim Mytop As New GraphSetting
        Mytop.Xmax = MyG.Xmax
        Mytop.Xmin = MyG.Xmin
        Mytop.ScaleX = MyG.ScaleX
        Mytop.ScaleY = MyG.ScaleX
        ' The vertical range is centered on 0 and fills the box height at the shared scale, e.g.
        ' height 200 px at scale 50 gives Ymax = 2 and Ymin = -2.
        Mytop.Ymax = 0.5 * PBX_TOP_VIEW.Height / MyG.ScaleY
        Mytop.Ymin = -Mytop.Ymax
        Mytop.SameScales = True
        Mytop.UseAutoScale = False

        g.Clear(PBX_TOP_VIEW.BackColor)

        Dim np As New SegmentalLiningPositioned(False)
        np.THETA_REF = 0
        np.THETA = o.THETA_DEG
        np.SectionTag = o.TAG
        ' The index is looked up from the tag rather than taken from the list selection.
        np.SectionIndex = SegmentalLining.ReturnIndexFromTag(val.PANELS, o.TAG)

        Dim Center As New Node3D
        Center.X = 0
        Center.Y = 0
        Center.Z = 0

        DrawDeepEX2D.DrawSegmentalPanelTopView(g, Mytop, Center,
                                  Project3D.GeneralInfo, np, val,
                                  Brushes.LightGray, 0, 0, 0, Math.PI / 2)


        Dim p As New Point
        p.X = 20
        p.Y = PBX_TOP_VIEW.Height - 10

        ' Draws a 40 px upward arrow labelled "TBM", 20 px from the left edge and 10 px above the
        ' bottom.
        Draw_Arrow_FromTo(g, p.X, p.Y, p.X, p.Y - 40, "TBM", True, Color.Red, MyFontMedium, Brushes.Red)

        g.Dispose()
        ' Same image swap as in the cross-section view: the old image is disposed after the new
        ' one is set.
        Dim oldImg As Image = PBX_TOP_VIEW.Image
        PBX_TOP_VIEW.Image = bmpTOP
        If oldImg IsNot Nothing Then oldImg.Dispose()
        PBX_TOP_VIEW.Refresh()

    End Sub

    ''' <summary>
    ''' Index 0 hides the circumferential taper inputs; 1 shows them, and 2 also shows the center
    ''' offset input.
    ''' </summary>
    Private Sub CBX_TAPER_CIRC_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TAPER_CIRC.SelectedIndexChanged

        Select Case CBX_TAPER_CIRC.SelectedIndex
            Case 0
                GRB_CIRC_TAPER.Visible = False
                PAN_OFFSET_CENTER.Visible = False
            Case 1
                GRB_CIRC_TAPER.Visible = True
                PAN_OFFSET_CENTER.Visible = False

            Case 2
                GRB_CIRC_TAPER.Visible = True
                PAN_OFFSET_CENTER.Visible = True

        End Select

    End Sub

    ''' <summary>
    ''' Opens the joint editor on the currently selected start joint (j = -1 for "Not selected"). nj
    ''' keeps that starting value.
    ''' </summary>
    Private Sub BTN_StartJoint_Click(sender As Object, e As EventArgs) Handles BTN_StartJoint.Click

        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j As Integer = CBX_StartJoint.SelectedIndex - 1
        Dim nj As Integer = j
        Dim r As New FRM_SegmentalJoint(val.JOINTS, j)
        If r.GetVals Then
            UpdateJointCBX(CBX_StartJoint, val.JOINTS)
            ' The joint at j is assigned only when the panel had no start joint before (nj < 0)
            ' and j now holds a joint position.
            If nj < 0 And j >= 0 Then
                val.PANELS(i).TAG_JOINT_LEFT = val.JOINTS(j).TAG

            End If
            ' Both combos are rebuilt because the joint list may have changed in the editor, and
            ' each is reselected from the panel's stored tags, so joint names and positions are
            ' shown freshly.
            j = SegmentalJoint.ReturnIndexFromTag(val.JOINTS, val.PANELS(i).TAG_JOINT_LEFT)
            CBX_StartJoint.SelectedIndex = j + 1
            UpdateJointCBX(CBX_EndJoint, val.JOINTS)
            CBX_EndJoint.SelectedIndex = SegmentalJoint.ReturnIndexFromTag(val.JOINTS, val.PANELS(i).TAG_JOINT_RIGHT) + 1

        End If

    End Sub

    ''' <summary>
    ''' Mirror of BTN_StartJoint_Click for the right-hand joint: a joint at j is assigned only when
    ''' none was set before, then both combos are rebuilt and reselected from the stored tags.
    ''' </summary>
    Private Sub BTN_EndJoint_Click(sender As Object, e As EventArgs) Handles BTN_EndJoint.Click

        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j As Integer = CBX_EndJoint.SelectedIndex - 1
        Dim nj As Integer = j
        Dim r As New FRM_SegmentalJoint(val.JOINTS, j)
        If r.GetVals Then
            UpdateJointCBX(CBX_EndJoint, val.JOINTS)

            If nj < 0 And j >= 0 Then
                val.PANELS(i).TAG_JOINT_RIGHT = val.JOINTS(j).TAG
            End If
            j = SegmentalJoint.ReturnIndexFromTag(val.JOINTS, val.PANELS(i).TAG_JOINT_RIGHT)
            CBX_EndJoint.SelectedIndex = j + 1
            UpdateJointCBX(CBX_StartJoint, val.JOINTS)
            CBX_StartJoint.SelectedIndex = SegmentalJoint.ReturnIndexFromTag(val.JOINTS, val.PANELS(i).TAG_JOINT_LEFT) + 1

        End If

    End Sub
End Class
End Namespace
