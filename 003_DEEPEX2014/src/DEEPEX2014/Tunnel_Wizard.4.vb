' Turns the tunnel wizard's form inputs into model objects and keeps its two SEM preview sketches
' drawn. Rock bolts get stage activation from the chosen excavation sequence, and fire options get
' a design-section stage. A horseshoe SEM cross-section is built as an outer polygon, then split
' by horizontal excavation cuts, and linings are added to its segments. A TBM tunnel network is
' built from the coordinate grid. Shared state is the design section `DSref`, `Project3D` and the
' wizard's combo boxes and text boxes. Cell and text-box validation handlers guard the numeric
' inputs read here.
Imports DEEPEX2014.MOD_FEL
Imports DEEPEX2014.MOD_LambsDunnel
Imports DEEPEX2014.MOD_MAIN
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_Tunnels

Namespace DEEPEX2014
Partial Public Class Tunnel_Wizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Bolt length is the distance from (xo, yo) to (xf, yf) minus the free length, rounded to
    ''' whole units. For example, (0,0) to (3,4) gives 5 − 0.2 = 4.8, which rounds to 5.
    ''' `Math.Round` uses round-half-to-even, so an exact 4.5 becomes 4.
    ''' </summary>
    Friend Sub AddRockbolt(ByRef H As Double, ByRef tunnel As MOD_Tunnels.TunnelInstance, ByRef spacing As Double, ByRef section As Integer, xo As Double, yo As Double, xf As Double, yf As Double)


        Dim b As New SupportElement
        b.ConnectStartItemTag = tunnel.Tag
        b.ConnectionTypeStart = -1
        b.Type = 0
        b.StartNode.X = xo
        b.StartNode.Z = yo
        b.Lfree = 0.2

        b.Lfix = Math.Round(Math.Abs(Math.Sqrt(((xo - xf) ^ 2) + ((yo - yf) ^ 2))) - b.Lfree, 0)

        'for horizontal
        Dim angle As Double = FindAnglefromX(xf, yf, xo, yo) * 180 / Math.PI
        ' `FindAnglefromX` is measured from the far end back to the start and converted from
        ' radians to degrees here. Subtracting 180 turns it into the bolt's orientation.
        b.Angle = angle - 180
        b.S = spacing
        b.SectionIndex = section
        b.SetStages(DSref.GetNumberOfStages)
        b.SetSupport()
        ' The tag is taken from the tag manager before the element joins the support list, so each
        ' added bolt gets the next free tag.
        b.Tag = DSref.TagManager.ReturnSetNextSupportElementTag
        DSref.SupportElements.Add(b)
        b.coupledTunneInstance = tunnel.Tag


        'set starting stage
        Dim Ss As Integer = CBX_SEM_startingstage.SelectedIndex
        'set steps
        If CBX_SEM_SH_ExcSteps.SelectedIndex = 0 Then 'full sections
            ' The bolt is inactive up to stage Ss+1 and active from Ss+2 to the last stage. With
            ' Ss = 0 it appears in stage 2.
            b.SetActive(0, Ss + 1, False)
            b.SetActive(Ss + 2, DSref.Nstages, True)
        ElseIf CBX_SEM_SH_ExcSteps.SelectedIndex = 1 Then 'bench cut
            ' The crown sits at tunnel.z + H/2, so the threshold lies h1 below the crown. For
            ' example, H = 10, h1 = 3 and z = 0 give 2: yo = 2.5 activates at Ss+2, and yo = 2
            ' falls to the lower branch because the test is strict. Each lower excavation part
            ' delays activation by two more stages. An index outside 0–2 leaves the bolt with no
            ' SetActive calls.
            If yo > (H / 2 - CDbl(TXT_SEM_Seq_s_h1.Text)) + tunnel.z Then
                'above haunches
                b.SetActive(0, Ss + 1, False)
                b.SetActive(Ss + 2, DSref.Nstages, True)
            Else
                'below haunches
                b.SetActive(0, Ss + 3, False)
                b.SetActive(Ss + 4, DSref.Nstages, True)
            End If
        ElseIf CBX_SEM_SH_ExcSteps.SelectedIndex = 2 Then 'Drifts
            If yo > (H / 2 - CDbl(TXT_SEM_Seq_d_h1.Text)) + tunnel.z Then
                'top drift
                b.SetActive(0, Ss + 1, False)
                b.SetActive(Ss + 2, DSref.Nstages, True)
            ElseIf yo > (H / 2 - CDbl(TXT_SEM_Seq_d_h2.Text)) + tunnel.z Then
                'inter drift
                b.SetActive(0, Ss + 3, False)
                b.SetActive(Ss + 4, DSref.Nstages, True)
            Else
                'bench or invert
                b.SetActive(0, Ss + 5, False)
                b.SetActive(Ss + 6, DSref.Nstages, True)
            End If

        End If
    End Sub
    ''' <summary>
    ''' A stage is added only when StF is beyond the current stage count. The fire option always
    ''' takes the stage count read after that step, not StF. For example, with 5 stages and StF = 7,
    ''' AddStage runs once and the option gets whatever count DS then reports. A non-numeric fire
    ''' time makes CDbl throw.
    ''' </summary>
    Friend Sub AddTunneStageForFire(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef StF As Integer, ByRef t As TunnelInstance, ByRef P3 As Project3D_Deep)
        Dim Nst As Integer = DS.GetNumberOfStages
        If StF > Nst Then
            DS.AddStage(P3, "")

        End If
        Dim f As New TunnelFireOptions
        f.IsActive = True
        f.StageNumber = DS.GetNumberOfStages
        f.FireRatingMin = CDbl(TXT_FireTime.Text)
        t.FireOptions.Add(f)
    End Sub
    ''' <summary>
    ''' Total section height is crown rise H plus wall height Hb plus the invert rise Ri. Ri is the
    ''' sagitta of an arc of radius 1/ki over chord W: with ki = 0.1 and W = 12, R = 10, √(100 − 36)
    ''' = 8 and Ri = 2. When ki = 0 the invert is flat and Ri = 0. If W/2 exceeds 1/|ki|, Math.Sqrt
    ''' returns NaN.
    ''' </summary>
    Friend Function GetMaxHsectionHS()
        Dim ki As Double = CDbl(TXT_SEM_HS_Ki.Text)
        Dim H As Double = CDbl(TXT_SEM_HS_H.Text)
        Dim Hb As Double = CDbl(TXT_SEM_HS_Hb.Text)
        Dim W As Double = CDbl(TXT_SEM_HS_W.Text)
        Dim Ri As Double = 0
        If ki <> 0 Then
            Ri = 1 / ki - Math.Sqrt(1 / (ki ^ 2) - ((W / 2) ^ 2))
        End If
        Return H + Hb + Ri
    End Function
    ''' <summary>
    ''' The outline is centred on y = 0: the crown top is at Hmax/2 and the invert bottom at
    ''' −Hmax/2. For example, with H = 5, Hb = 3 and Ri = 2 (Hmax = 10), the crown top is at 5, the
    ''' crown arc meets the walls at 0, the wall feet are at −3 and the invert bottom is at −5.
    ''' Points are added in order: crown, right wall, invert, left wall, back to the start.
    ''' </summary>
    Friend Sub SEMcreateGenericSectionHS(ByRef gene As genericTunnelSection)
        'define the geometry
        Dim W As Double = CDbl(TXT_SEM_HS_W.Text)
        Dim H As Double = CDbl(TXT_SEM_HS_H.Text)
        Dim Wb As Double = CDbl(TXT_SEM_HS_Wb.Text)
        Dim Hb As Double = CDbl(TXT_SEM_HS_Hb.Text)
        Dim kb As Double = CDbl(TXT_SEM_HS_Kb.Text)
        Dim ki As Double = CDbl(TXT_SEM_HS_Ki.Text)
        Dim Ri As Double = 0
        If ki <> 0 Then
            Ri = 1 / ki - Math.Sqrt(1 / (ki ^ 2) - ((W / 2) ^ 2))
        End If

        Dim Hmax As Double = Hb + H + Ri
        'ex polygon
        gene.ExPolUser.pointlist.Add(New userSegment(-Wb / 2, Hmax / 2 - H))
        gene.ExPolUser.pointlist.Add(New userSegment(Wb / 2, Hmax / 2 - H, 0, Hmax / 2, "3points"))
        ' Only a positive kb curves the walls, with radius 1/kb; otherwise each wall is a straight
        ' segment. The arc midpoint is computed between the wall's two end points.
        If kb > 0 Then
            Dim xmid As Double
            Dim ymid As Double
            Get2pointRadiusArcMidPoint(xmid, ymid, Wb / 2, Hmax / 2 - H, W / 2, Hmax / 2 - H - Hb, 1 / kb, True, False)
            gene.ExPolUser.pointlist.Add(New userSegment(W / 2, Hmax / 2 - H - Hb, xmid, ymid, "3points"))
        Else
            gene.ExPolUser.pointlist.Add(New userSegment(W / 2, Hmax / 2 - H - Hb))
        End If


        ' Only a positive ki curves the invert, while Ri above is nonzero for any nonzero ki.
        If CDbl(TXT_SEM_HS_Ki.Text) > 0 Then
            Dim xmid As Double
            Dim ymid As Double
            Get2pointRadiusArcMidPoint(xmid, ymid, W / 2, Hmax / 2 - H - Hb, -W / 2, Hmax / 2 - H - Hb, 1 / (CDbl(TXT_SEM_HS_Ki.Text)), True, False)
            gene.ExPolUser.pointlist.Add(New userSegment(-W / 2, Hmax / 2 - H - Hb, xmid, ymid, "3points"))
        Else
            gene.ExPolUser.pointlist.Add(New userSegment(-W / 2, Hmax / 2 - H - Hb))
        End If
        If kb > 0 Then
            Dim xmid As Double
            Dim ymid As Double
            Get2pointRadiusArcMidPoint(xmid, ymid, -W / 2, Hmax / 2 - H - Hb, -Wb / 2, Hmax / 2 - H, 1 / kb, True, False)
            gene.ExPolUser.pointlist.Add(New userSegment(-Wb / 2, Hmax / 2 - H, xmid, ymid, "3points"))
        Else
            ' This segment ends at the first point, closing the polygon.
            gene.ExPolUser.pointlist.Add(New userSegment(-Wb / 2, Hmax / 2 - H))
        End If


        ' Runs after the outline is complete and before the interface searches below, which read
        ' gene.polysegmentEx.
        gene.CreateExternalInternalPolys()

        'check 3 option possibility-full support is default
        If CBX_SEM_SH_ExcSteps.SelectedIndex = 1 Then 'bench is activated

            'create a segmentitem to calculate the internal/external interfaces
            Dim seg As New List(Of MeshNode)
            ' A horizontal line from −10·Wb to 10·Wb at h1 below the crown top is intersected with
            ' the outer polygon to find where the bench cut meets it.
            seg.Add(New MeshNode(0, -10 * Wb, Hmax / 2 - CDbl(TXT_SEM_Seq_s_h1.Text), 0))
            seg.Add(New MeshNode(0, 10 * Wb, Hmax / 2 - CDbl(TXT_SEM_Seq_s_h1.Text), 0))
            Dim iex As List(Of MeshNode) = gene.getInterfaces(gene.polysegmentEx, New MeshPolySegment(seg))


            gene.IntPolUser.Add(New UserPolyline("exc 1"))
            ' Two hits give the cut polyline directly. With four hits, shared vertices can be
            ' reported more than once, so the first hit is paired with the next hit whose x
            ' differs, else with the fourth. Any other count leaves "exc 1" empty.
            If iex.Count = 2 Then
                gene.IntPolUser(0).pointlist.Add(New userSegment(iex(0).x, iex(0).y))
                gene.IntPolUser(0).pointlist.Add(New userSegment(iex(1).x, iex(1).y))
            ElseIf iex.Count = 4 Then
                gene.IntPolUser(0).pointlist.Add(New userSegment(iex(0).x, iex(0).y))
                If iex(0).x <> iex(1).x And iex(0).x <> iex(1).x Then
                    gene.IntPolUser(0).pointlist.Add(New userSegment(iex(1).x, iex(1).y))
                ElseIf iex(0).x <> iex(2).x And iex(0).x <> iex(2).x Then
                    gene.IntPolUser(0).pointlist.Add(New userSegment(iex(2).x, iex(2).y))
                Else
                    gene.IntPolUser(0).pointlist.Add(New userSegment(iex(3).x, iex(3).y))
                End If
            End If
        ElseIf CBX_SEM_SH_ExcSteps.SelectedIndex = 2 Then 'drifts are activated

            'create a segmentitem to calculate the internal/external interfaces
            Dim seg As New List(Of MeshNode)
            seg.Add(New MeshNode(0, -10 * Wb, Hmax / 2 - CDbl(TXT_SEM_Seq_d_h1.Text), 0))
            seg.Add(New MeshNode(0, 10 * Wb, Hmax / 2 - CDbl(TXT_SEM_Seq_d_h1.Text), 0))
            Dim iex As List(Of MeshNode) = gene.getInterfaces(gene.polysegmentEx, New MeshPolySegment(seg))


            ' Each drift cut becomes a polyline only when its line meets the outline exactly
            ' twice; there is no four-hit handling here.
            gene.IntPolUser.Add(New UserPolyline("exc 1"))
            If iex.Count = 2 Then
                gene.IntPolUser(0).pointlist.Add(New userSegment(iex(0).x, iex(0).y))
                gene.IntPolUser(0).pointlist.Add(New userSegment(iex(1).x, iex(1).y))
            End If


            'create a segmentitem to calculate the internal/external interfaces
            seg.Clear()
            seg.Add(New MeshNode(0, -10 * Wb, Hmax / 2 - CDbl(TXT_SEM_Seq_d_h2.Text), 0))
            seg.Add(New MeshNode(0, 10 * Wb, Hmax / 2 - CDbl(TXT_SEM_Seq_d_h2.Text), 0))
            iex = gene.getInterfaces(gene.polysegmentEx, New MeshPolySegment(seg))


            gene.IntPolUser.Add(New UserPolyline("exc 2"))
            If iex.Count = 2 Then
                gene.IntPolUser(1).pointlist.Add(New userSegment(iex(0).x, iex(0).y))
                gene.IntPolUser(1).pointlist.Add(New userSegment(iex(1).x, iex(1).y))
            End If

        End If
        ' Subdivision runs after the cut polylines are added, so the area split reflects the
        ' chosen excavation steps.
        gene.SubdivideAreas()

        ' This `iex` is a new integer loop variable; the list named `iex` above is scoped to the
        ' If branches. Each external and internal segment gets one lining named by its index,
        ' using the selected lining section.
        For iex = 0 To gene.ControlableSegmentsEx.Count - 1
            gene.ControlableSegmentsEx(iex).linings.Add(New segmentLining("ExLining" & CStr(iex), CBX_SEM_liningsection.SelectedIndex))
        Next
        For iin = 0 To gene.ControlableSegmentsIn.Count - 1
            gene.ControlableSegmentsIn(iin).linings.Add(New segmentLining("InLining" & CStr(iin), CBX_SEM_liningsection.SelectedIndex))
        Next
    End Sub
    ''' <summary>
    ''' Only the TBM type (index 0) is handled; other types do nothing. An empty grid gives a
    ''' zero-length coordinate array.
    ''' </summary>
    Public Sub add3Dtunnel()
        If Me.CBX_tunnelType.SelectedIndex = 0 Then 'TBM
            'read the datagrid coords
            Dim coords(Me.DGV_3DTBMcoords.RowCount - 1) As Point3D
            For i = 0 To coords.GetUpperBound(0)
                coords(i) = New Point3D(Me.DGV_3DTBMcoords.Rows(i).Cells(0).Value, Me.DGV_3DTBMcoords.Rows(i).Cells(1).Value, Me.DGV_3DTBMcoords.Rows(i).Cells(2).Value, 0)
            Next
            Dim tun As New UtilityNetwork(True)
            tun.NAME = "Tunnel " & CStr(Project3D.UtilityNetworks.Count + 1)
            Dim section As TunnelSection = SetReturnTBMtunnelSection(0)
            tun.AddFromWizard(coords, section, Project3D.GeneralInfo, Project3D.Linings)
            Dim f = CDbl(Me.TXT_3DTBM_Ltmb.Text)
            Dim Lr As Double = CDbl(Me.TXT_3DTBM_Lr.Text)
            Dim StartingStage As Integer = CBX_TBM_startingstage.SelectedIndex
            ' The implicit conversions throw on text that doesn't parse; the Validating handlers
            ' below check these boxes when focus leaves them.
            Dim Nstp As Integer = TXT_3DTBM_Nstp.Text
            Dim Pface As Double = TXT_3DTBM_Pface.Text
            Dim gammaFase As Double = TXT_3DTBM_GammaFase.Text
            Dim totL As Double = TXT_TBM1_totalsoilloss.Text
            tun.GenerateCalcItemsWiz_Simple(f, Lr, StartingStage, Nstp, Pface, gammaFase, totL)
            ' Values are written back after generation, so any change the call makes through
            ' by-reference parameters shows in the form.
            TXT_TBM1_totalsoilloss.Text = totL
            TXT_3DTBM_GammaFase.Text = gammaFase
            TXT_3DTBM_Pface.Text = Pface
            TXT_3DTBM_Nstp.Text = CStr(Nstp)
            CBX_TBM_startingstage.SelectedIndex = StartingStage
            TXT_3DTBM_Lr.Text = Lr
            TXT_3DTBM_Ltmb.Text = f
            ' The backup runs before the network is added and before the 3D model is refreshed.
            MyBackUp.BackUpProject(Project3D, 31, Nothing)
            Project3D.UtilityNetworks.Add(tun)
            Project3D.update3DFEM(0)
        End If

    End Sub
    Private Sub DGV_3DTBMcoords_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV_3DTBMcoords.CellValidating
        'Ensure that the value entered is numeric
        Dim input As String = e.FormattedValue.ToString()
        ' On bad input the cell is reset to 0 and the edit is cancelled, keeping the editor on the
        ' cell. Valid input is stored as Double, so reads in add3Dtunnel receive numbers.
        If Not IsNumeric(input) Then
            MsgBox("Please enter a valid number.", vbExclamation, "Invalid Input")
            DGV_3DTBMcoords.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = 0
            e.Cancel = True ' Cancel the cell value change
        Else
            DGV_3DTBMcoords.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = CDbl(input)
        End If
    End Sub

    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_3DTBM_GammaFase.Validating, TXT_3DTBM_Ltmb.Validating, TXT_3DTBM_Lr.Validating, TXT_3DTBM_Pface.Validating
        ' Check if the input is numeric
        Dim textBox As TextBox = DirectCast(sender, TextBox)
        Dim numericValue As Decimal
        ' Decimal.TryParse uses the current culture. Cancelling the event keeps focus in the box
        ' until the text parses.
        If Not Decimal.TryParse(textBox.Text, numericValue) Then
            ' If the input is not valid, display an error message and cancel focus change
            MessageBox.Show("Please enter a numeric value.")
            e.Cancel = True
        End If

    End Sub
    Private Sub inttextbox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_3DTBM_Nstp.Validating
        ' Check if the input is numeric
        Dim textBox As TextBox = DirectCast(sender, TextBox)
        Dim numericValue As Integer
        If Not Integer.TryParse(textBox.Text, numericValue) Then
            ' If the input is not valid, display an error message and cancel focus change
            MessageBox.Show("Please enter a numeric integer value.")
            e.Cancel = True
        End If

    End Sub


    ''' <summary>
    ''' Both views use the scale of the section picture box, so the side sketch matches the section.
    ''' Drawing through CreateGraphics is not kept, so the Paint handlers redraw the same views with
    ''' the same scale source.
    ''' </summary>
    Public Sub drawSEMsketches()
        Dim pb As PictureBox = PCB_SEM_section
        Dim scale As Double = SEM_getScale(pb)
        PCB_SEM_section = pb
        pb = PCB_SEM_section
        Using gSection As Graphics = PCB_SEM_section.CreateGraphics
            drawSEMSection(pb, gSection, scale)
        End Using
        PCB_SEM_section = pb
        pb = PCB_SEM_side
        Using gSide As Graphics = PCB_SEM_side.CreateGraphics
            drawSEMSide(pb, gSide, scale)
        End Using
        PCB_SEM_side = pb
    End Sub

    Private Sub PCB_SEM_section_Paint(sender As Object, e As PaintEventArgs) Handles PCB_SEM_section.Paint
        Dim pb As PictureBox = PCB_SEM_section
        Dim scale As Double = SEM_getScale(pb)
        PCB_SEM_section = pb
        pb = PCB_SEM_section
        drawSEMSection(pb, e.Graphics, scale)
        PCB_SEM_section = pb
    End Sub
    Private Sub PCB_SEM_side_Paint(sender As Object, e As PaintEventArgs) Handles PCB_SEM_side.Paint
        ' The scale is taken from the section box, not the side box, matching drawSEMsketches.
        Dim pb As PictureBox = PCB_SEM_section
        Dim scale As Double = SEM_getScale(pb)
        PCB_SEM_section = pb
        pb = PCB_SEM_side
        drawSEMSide(pb, e.Graphics, scale)
        PCB_SEM_side = pb
    End Sub
    Public Sub drawSEMSection(ByRef illustration As PictureBox, ByRef graphics As Graphics, ByRef scale As Double)
        Dim blackPen As New Pen(Brushes.Black, 0.1)

        Dim gra As New graphicsSketch2D
        With illustration
            gra.define(illustration, .BackColor, False, 0)
        End With


        gra.clearBackGround()


        ' Only the horseshoe shape (index 0) is drawn; other shapes leave the cleared background.
        If CBX_SEM_shape.SelectedIndex = 0 Then
            drawSEMsectionHorseShoe(scale, gra)
        End If


        gra.RenderInPicture(graphics)
        blackPen.Dispose()
    End Sub
    Public Sub drawSEMSide(ByRef illustration As PictureBox, ByRef graphics As Graphics, ByRef scale As Double)
        Dim blackPen As New Pen(Brushes.Black, 0.1)

        Dim gra As New graphicsSketch2D
        With illustration
            gra.define(illustration, .BackColor, False, 0)
        End With


        gra.clearBackGround()

        ' Side_scale is 0.8 × picture width ÷ scale. For example, width 400 and scale 20 give 16.
        Dim Side_scale As Double = 0.8 * (illustration.Width) / scale

        If CBX_SEM_shape.SelectedIndex = 0 Then
            drawSEMsideHorseShoe(scale, gra, Side_scale)

        End If


        gra.RenderInPicture(graphics)
        blackPen.Dispose()
    End Sub
End Class
End Namespace
