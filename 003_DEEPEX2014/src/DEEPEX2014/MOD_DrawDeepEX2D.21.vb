' Draws wall shear and bending moment diagrams onto a GDI+ Graphics surface, either for one result
' step (column MyN) or for stored envelopes. Each routine copies result arrays into the layout
' MODgraphs.Draw_NewSinglePointGraph expects and calls it to draw the diagram. Some routines then
' overlay capacity lines and min/max labels directly with DrawLine and DrawString. Wall
' coordinates map to pixels the same way throughout: x = Xo + (x - Xmin) * ScaleX and y = Yo +
' (Ymax - elevation) * ScaleY, and CustomLocateZeroX replaces the axis x with a fixed location.
' The envelope routines turn UseLine off on the shared DrawResultsSettings(9) and put it back
' afterwards.
Imports System.IO

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

    Partial Public Class DrawDeepEX2D

        ''' <summary>
        ''' Draws the shear diagram for step MyN using DrawResultsSettings(9). When the module flag
        ''' Show_CapacityV is on, it also draws left and right shear capacity lines down the wall.
        ''' When Show_MinMax is on, it labels the smallest capacity on each side.
        ''' </summary>
        Public Shared Sub Draw_Shear(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As System.Drawing.Font, ByRef UseSprings As Boolean, ByRef MyWinst As WallInstance, ByRef MyI As ProjectInformation)


            Dim PEN As System.Drawing.Pen


            PEN = New System.Drawing.Pen(System.Drawing.Color.DarkBlue)
            PEN.Width = 2

            Dim txt As Single
            Dim px, py, qx, qy, qxr, qyr As Integer
            Dim pxr, rx As Integer
            Dim XRange As Integer

            Dim iMF, iML, k As Integer
            Dim b2 As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim b As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim SCLX As Double = MyG.ScaleX
            Dim SCLY As Double = MyG.ScaleY
            Dim jmin As Integer
            Dim jmax As Integer

            Dim vmin As Double
            Dim vmax As Double


            Dim Str As String
            Dim showSpring As Boolean = False
            Dim strTxt As String
            Dim wxi As Integer = 1

            ' Each node contributes two points, its VI and VJ values at the same elevation, so the
            ' arrays need 2 * (upper bound) + 2 entries. For example, an upper bound of 3 gives
            ' XRange 7, and the loop fills indices 0 to 7.
            XRange = CInt(MyWW.RES.M.GetUpperBound(0) * 2 + 1)
            Dim Mut(XRange, 0) As Double
            Dim ELmont(XRange) As Double
            Dim VultL(XRange, 0) As Double
            Dim VultR(XRange, 0) As Double
            Dim DoNotUseBaseW(XRange, 0) As Boolean

            Str = MyI.UnitF & "/" & MyI.UnitL




            ' Repeating a node's elevation for both of its entries makes the plotted shear jump at
            ' the node instead of sloping between nodes. Capacities and the base-wall flag are
            ' copied to both entries so they stay index-aligned with Mut.
            For i As Integer = 0 To MyWW.RES.M.GetUpperBound(0)
                k = i * 2
                Mut(k, 0) = MyWW.RES.VI(i, MyN)
                Mut(k + 1, 0) = MyWW.RES.VJ(i, MyN)
                ELmont(k) = MyWW.RES.EL(i)
                ELmont(k + 1) = MyWW.RES.EL(i)
                VultL(k, 0) = MyWW.RES.VultL(i, MyN)
                VultL(k + 1, 0) = VultL(k, 0)
                VultR(k, 0) = MyWW.RES.VultR(i, MyN)
                VultR(k + 1, 0) = VultR(k, 0)
                DoNotUseBaseW(k, 0) = MyWW.RES.DoNotUseBaseWall(i, MyN)
                DoNotUseBaseW(k + 1, 0) = MyWW.RES.DoNotUseBaseWall(i, MyN)
            Next

            If UseSprings = True Then
                showSpring = True
            End If

            ' The doubled capacity and DoNotUseBaseW arrays are passed along so the graph routine
            ' can index them at the same doubled positions as Mut.
            Call MODgraphs.Draw_NewSinglePointGraph(g, 0, Mut, ELmont, MyWW.S, MyG, DrawResultsSettings(9), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, Str, DrawResultsSettings(9).CustomType, DrawResultsSettings(9).MyFillBrush, False, MyGS, wxi, VultL, VultR, MyFont, showSpring, DoNotUseBaseW)

            ' Everything after this point, including the min/max scan, is capacity overlay and is
            ' skipped when capacities are turned off.
            If Show_CapacityV = False Then
                Exit Sub
            End If
            If Show_MinMax = True Then


                ' Both trackers search for a smallest value: vmin ends as the smallest right
                ' capacity (node jmin) and vmax as the smallest left capacity (node jmax). A
                ' capacity must fall below the 1e9 start to replace it; otherwise the value stays
                ' 1e9 with index 0.
                vmin = 1000000000
                vmax = 1000000000
                jmax = 0
                jmin = 0


                For i As Integer = 0 To MyWW.Nd
                    If MyWW.RES.VultR(i, MyN) < vmin Then
                        vmin = MyWW.RES.VultR(i, MyN)
                        jmin = i
                    End If
                    If MyWW.RES.VultL(i, MyN) < vmax Then
                        vmax = MyWW.RES.VultL(i, MyN)
                        jmax = i
                    End If

                Next

            End If

            PEN.Color = System.Drawing.Color.DarkRed

            ' Capacity lines are measured from the axis pixel qx, left capacities to the left and
            ' right capacities to the right, each scaled by value / MyWW.S * SCLDraw. Example: qx
            ' = 200, VultL = 50, S = 2 and SCLDraw = 0.4 give x = 190.
            qxr = (CInt(Xo + (MyWW.RES.x - MyG.Xmin) * SCLX))

            If MyGS.CustomLocateZeroX = True Then
                qxr = MyGS.CustomLocation.X
            End If
            qx = qxr

            ' The first segment starts at the wall instance top rather than at EL(0), so the
            ' capacity lines reach the top of the wall.
            qy = (CInt(Yo + (MyG.Ymax - MyWinst.Top) * SCLY))

            px = (CInt(qxr - MyWW.RES.VultL(0, MyN) / MyWW.S * SCLDraw))
            pxr = (CInt(qxr + (MyWW.RES.VultR(0, MyN) / MyWW.S) * SCLDraw))

            ' An exception inside the loop stops the capacity lines where it happened, and the
            ' segments already drawn remain on screen.
            Try

                For i As Integer = 0 To MyWW.RES.M.GetUpperBound(0)
                    py = (CInt(Yo + (MyG.Ymax - MyWW.RES.EL(i)) * SCLY))
                    qxr = (CInt(qx - MyWW.RES.VultL(i, MyN) / MyWW.S * SCLDraw))
                    rx = (CInt(qx + (MyWW.RES.VultR(i, MyN) / MyWW.S) * SCLDraw))


                    ' Each pass joins the previous node's point to this node's point on both
                    ' sides, then carries the current points forward as the start of the next
                    ' segment.
                    g.DrawLine(PEN, px, qy, qxr, py)
                    g.DrawLine(PEN, pxr, qy, rx, py)
                    qy = py
                    px = qxr
                    pxr = rx
                Next
            Catch ex As Exception

            End Try

            If Show_MinMax = True Then


                qxr = (CInt(Xo + (MyWW.RES.x - MyG.Xmin) * SCLX))

                If MyGS.CustomLocateZeroX = True Then
                    qxr = MyGS.CustomLocation.X
                End If

                Str = MyI.UnitF & "/" & MyI.UnitL
                b.Color = System.Drawing.Color.Red
                ' The smallest right capacity is labelled 5 px right of its capacity line. Text is
                ' drawn 7 px above the node, except at node 0, where the +7 shift cancels this so
                ' the text starts at the node line.
                If vmin > 0 Then
                    qy = (CInt(Yo + (MyG.Ymax - MyWW.RES.EL(jmin)) * SCLY))
                    If jmin = 0 Then
                        qy += 7
                    End If
                    px = CInt(qxr - (-vmin / MyWW.S * SCLDraw))
                    g.DrawString(CStr(Math.Round(vmin / MyWW.S, 1)) & " " & Str, MyFont, b, CSng(px + 5), CSng(qy - 7))
                End If

                If vmax > 0 Then
                    qy = (CInt(Yo + (MyG.Ymax - MyWW.RES.EL(jmax)) * SCLY))

                    If jmax = 0 Then
                        qy += 7
                    End If
                    ' The left-side label is right-aligned against the left capacity line by
                    ' subtracting its measured width (wrapped at 100 px) plus 5 px from the line's
                    ' x.
                    strTxt = CStr(Math.Round(vmax / MyWW.S, 1)) & " " & Str
                    Dim size As SizeF = g.MeasureString(strTxt, MyFont, 100)
                    txt = size.ToSize.Width
                    px = CInt(qxr - vmax / MyWW.S * SCLDraw - txt - 5)
                    g.DrawString(strTxt, MyFont, b, CSng(px), CSng(qy - 7))
                End If
            End If


        End Sub

        ''' <summary>
        ''' Draws the positive and negative shear envelopes in two passes over one pair of buffers.
        ''' ELmont is filled once and reused, while Mut is overwritten with the negative values
        ''' before the second call. Capacity arrays are passed undoubled, unlike in Draw_Shear.
        ''' </summary>
        Public Shared Sub Draw_ShearEnvelope(ByRef g As System.Drawing.Graphics, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As System.Drawing.Font, ByRef ShowMaxMinB As Boolean, ByRef UseSprings As Boolean, ByRef MyI As ProjectInformation)


            Dim PEN As System.Drawing.Pen


            PEN = New System.Drawing.Pen(System.Drawing.Color.DarkBlue)
            PEN.Width = 2

            Dim iMF, iML, k, XRange As Integer
            Dim b2 As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim b As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim SCLX As Double = MyG.ScaleX
            Dim SCLY As Double = MyG.ScaleY
            Dim UseLine As Boolean
            ' These are declared while XRange is still 0 and are resized inside the Try once the
            ' node count is known.
            Dim Mut(XRange, 0) As Double
            Dim ELmont(XRange) As Double
            Dim Str As String
            Dim showSpring As Boolean = False
            Dim wxi As Integer = 1
            Try


                ' UseLine on the shared settings entry is saved and switched off for the envelope
                ' passes. It is restored after the Try block, so it is reset even if drawing
                ' throws.
                UseLine = DrawResultsSettings(9).UseLine
                DrawResultsSettings(9).UseLine = False

                XRange = CInt(MyWW.RES.M.GetUpperBound(0) * 2 + 1)

                ReDim Mut(XRange, 0)
                ReDim ELmont(XRange)
                Str = MyI.UnitF & "/" & MyI.UnitL

                showSpring = False
                If UseSprings = True Then showSpring = True

                ' This uses the same doubled layout as Draw_Shear: entries 2i and 2i+1 hold node
                ' i's start and end values at one elevation.
                For i As Integer = 0 To MyWW.RES.VJenvP.GetUpperBound(0)
                    k = i * 2
                    Mut(k, 0) = MyWW.RES.VIenvP(i)
                    Mut(k + 1, 0) = MyWW.RES.VJenvP(i)
                    ELmont(k) = MyWW.RES.EL(i)
                    ELmont(k + 1) = MyWW.RES.EL(i)
                Next

                ' The custom type is fixed at 1 for both envelope passes instead of taking the
                ' setting's own CustomType.
                Call MODgraphs.Draw_NewSinglePointGraph(g, 0, Mut, ELmont, MyWW.S, MyG, DrawResultsSettings(9), SCLDraw, MyWW.RES.x, Xo, Yo, ShowMaxMinB, Str, 1, DrawResultsSettings(9).MyFillBrush, False, MyGS, wxi, MyWW.RES.VultL, MyWW.RES.VultR, MyFont, showSpring)

                ' The loop bound comes from the positive envelope array, so the negative arrays
                ' need at least that many entries.
                For i As Integer = 0 To MyWW.RES.VJenvP.GetUpperBound(0)
                    k = i * 2
                    Mut(k, 0) = MyWW.RES.VIenvN(i)
                    Mut(k + 1, 0) = MyWW.RES.VJenvN(i)
                Next

                Call MODgraphs.Draw_NewSinglePointGraph(g, 0, Mut, ELmont, MyWW.S, MyG, DrawResultsSettings(9), SCLDraw, MyWW.RES.x, Xo, Yo, ShowMaxMinB, Str, 1, DrawResultsSettings(9).MyFillBrush, False, MyGS, wxi, MyWW.RES.VultL, MyWW.RES.VultR, MyFont, showSpring)

            Catch ex As Exception

            End Try
            DrawResultsSettings(9).UseLine = UseLine

        End Sub


        ''' <summary>
        ''' Draws the same two-pass envelope as Draw_ShearEnvelope but from the global envelope
        ''' arrays, reading the unit label and spring flag from the DesignSection instead of
        ''' separate arguments.
        ''' </summary>
        Public Shared Sub Draw_ShearEnvelopeGlobal(ByRef g As System.Drawing.Graphics, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As System.Drawing.Font, ByRef ShowMaxMinB As Boolean, ByRef DS As DesignSection)


            Dim PEN As System.Drawing.Pen


            PEN = New System.Drawing.Pen(System.Drawing.Color.DarkBlue)
            PEN.Width = 2

            Dim iMF, iML, k, XRange As Integer
            Dim b2 As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim b As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim SCLX As Double = MyG.ScaleX
            Dim SCLY As Double = MyG.ScaleY
            Dim UseLine As Boolean
            Dim Mut(XRange, 0) As Double
            Dim ELmont(XRange) As Double
            Dim Str As String
            Dim wxi As Integer = 1
            Try


                UseLine = DrawResultsSettings(9).UseLine
                DrawResultsSettings(9).UseLine = False

                XRange = CInt(MyWW.RES.M.GetUpperBound(0) * 2 + 1)

                ReDim Mut(XRange, 0)
                ReDim ELmont(XRange)
                Str = DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL

                Dim showSpring As Boolean = False
                If DS.UseSprings = True Then showSpring = True

                For i As Integer = 0 To MyWW.RES.VJenvGlobalP.GetUpperBound(0)
                    k = i * 2
                    Mut(k, 0) = MyWW.RES.VIenvGlobalP(i)
                    Mut(k + 1, 0) = MyWW.RES.VJenvGlobalP(i)
                    ELmont(k) = MyWW.RES.EL(i)
                    ELmont(k + 1) = MyWW.RES.EL(i)
                Next


                Call MODgraphs.Draw_NewSinglePointGraph(g, 0, Mut, ELmont, MyWW.S, MyG, DrawResultsSettings(9), SCLDraw, MyWW.RES.x, Xo, Yo, ShowMaxMinB, Str, 1, DrawResultsSettings(9).MyFillBrush, False, MyGS, wxi, MyWW.RES.VultL, MyWW.RES.VultR, MyFont, showSpring)

                ' This loop is bounded by the negative array's own upper bound. Any Mut entries
                ' past it keep the positive values written by the first loop.
                For i As Integer = 0 To MyWW.RES.VJenvGlobalN.GetUpperBound(0)
                    k = i * 2
                    Mut(k, 0) = MyWW.RES.VIenvGlobalN(i)
                    Mut(k + 1, 0) = MyWW.RES.VJenvGlobalN(i)
                Next

                Call MODgraphs.Draw_NewSinglePointGraph(g, 0, Mut, ELmont, MyWW.S, MyG, DrawResultsSettings(9), SCLDraw, MyWW.RES.x, Xo, Yo, ShowMaxMinB, Str, 1, DrawResultsSettings(9).MyFillBrush, False, MyGS, wxi, MyWW.RES.VultL, MyWW.RES.VultR, MyFont, showSpring)

            Catch ex As Exception

            End Try
            ' Restoring the flag outside the Try leaves the shared settings entry as the caller
            ' had it.
            DrawResultsSettings(9).UseLine = UseLine

        End Sub

        ''' <summary>
        ''' Draws nothing unless MyG.ReverseY is set. Otherwise it draws an optional utilisation
        ''' colour strip, then the moment diagram for step MyN. If the stage's base wall is active
        ''' and showMcap is on, it adds left and right moment capacity lines with labels for the
        ''' smallest capacities.
        ''' </summary>
        Public Shared Sub Draw_Moment(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef ShowStressC As Boolean, ByRef MyGS As GraphSetting, ByRef MyFont As System.Drawing.Font, ByRef MyWWinst As WallInstance, ByRef ST As Stage, ByRef MyI As ProjectInformation, ByRef showMcap As Boolean)


            Dim PEN As System.Drawing.Pen


            PEN = New System.Drawing.Pen(System.Drawing.Color.Black)
            PEN.Width = 2

            Dim txt As Single
            Dim px, py, qx, qy, qxr, qyr As Integer
            Dim pxr, rx As Integer
            Dim XRange As Integer

            Dim iMF, iML, kk As Integer
            Dim b2 As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim b As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim SCLX As Double = MyG.ScaleX
            Dim SCLY As Double = MyG.ScaleY
            Dim jmin As Integer
            Dim jmax As Integer

            Dim vmin As Double
            Dim vmax As Double

            Dim strTXT As String


            Dim bs As New System.Drawing.SolidBrush(System.Drawing.Color.Blue)
            Dim Str As String
            Dim wxi As Integer = 1

            '    Stress
            If MyG.ReverseY = True Then
                Dim z As Double

                If Show_MinMax = True Then


                    vmax = 0
                    vmin = 0
                    jmax = 0
                    jmin = 0


                    For i As Integer = 0 To MyWW.RES.M.GetUpperBound(0)
                        If MyWW.RES.M(i, MyN) > vmax Then
                            vmax = MyWW.RES.M(i, MyN)
                            jmax = i

                        End If
                        If MyWW.RES.M(i, MyN) < vmin Then
                            vmin = MyWW.RES.M(i, MyN)
                            jmin = i

                        End If

                    Next

                End If


                Dim path As New System.Drawing.Drawing2D.GraphicsPath

                ' The colour strip draws one rectangle per element, spanning consecutive node
                ' elevations. Each is as wide as the wall (at least 1 px) and at least 3 px high.
                ' Its colour comes from z = |M| / capacity, using MultR for a zero or negative
                ' moment and MultL for a positive one; for example, M = -30 with MultR = 60 gives
                ' z = 0.5.
                If ShowStressC = True Then

                    qx = (CInt(Xo + (MyWW.RES.x - MyG.Xmin) * SCLX))
                    px = qx
                    py = px
                    rx = (CInt(px + MyWWinst.W * SCLX))

                    qy = (CInt(Yo + (MyG.Ymax - MyWW.RES.EL(0)) * SCLY))


                    kk = CInt(Math.Max(MyWWinst.W * SCLX, 1))

                    For i As Integer = 1 To MyWW.Nd
                        qyr = (CInt(Yo + (MyG.Ymax - MyWW.RES.EL(i)) * SCLY))
                        Dim h As Integer = Math.Max(qyr - qy, 3)

                        ' Nodes flagged DoNotUseBaseWall are left unpainted, but qy still advances
                        ' so the bands below stay in place.
                        If Not MyWW.RES.DoNotUseBaseWall(i, MyN) Then
                            Try
                                If MyWW.RES.M(i, MyN) <= 0 Then
                                    z = Math.Abs(MyWW.RES.M(i, MyN) / MyWW.RES.MultR(i, MyN))
                                Else
                                    z = Math.Abs(MyWW.RES.M(i, MyN) / MyWW.RES.MultL(i, MyN))
                                End If
                                bs.Color = interpolatedColor(z)

                            Catch ex As Exception
                                ' If computing the ratio or looking up the colour throws, the band
                                ' is painted red instead.
                                bs.Color = Color.Red
                            End Try
                            g.FillRectangle(bs, px, qy, kk, h)
                        End If

                        qy = qyr

                    Next
                End If

                Str = MyI.UnitM & "/" & MyI.UnitL

                ' The moment is negated before plotting. Unlike the shear diagrams, the plot uses
                ' one point per node against MyWW.RES.EL directly, with slot 8 settings and the
                ' moment capacities.
                Dim MVold(MyWW.RES.M.GetUpperBound(0), 0) As Double

                For i As Integer = 0 To MyWW.RES.M.GetUpperBound(0)
                    MVold(i, 0) = -MyWW.RES.M(i, MyN)
                Next

                Call MODgraphs.Draw_NewSinglePointGraph(g, 0, MVold, MyWW.RES.EL, MyWW.S, MyG, DrawResultsSettings(8), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, Str, DrawResultsSettings(8).CustomType, DrawResultsSettings(8).MyFillBrush, False, MyGS, wxi, MyWW.RES.MultL, MyWW.RES.MultR, MyFont)

                qy = (CInt(Yo + (MyG.Ymax - MyWWinst.Top) * SCLY))

                qx = (CInt(Xo + (MyWW.RES.x - MyG.Xmin) * SCLX))
                qxr = CInt(Yo + (MyG.Ymax - MyWWinst.L) * SCLY)

                ' The capacity overlay and its labels are drawn only for an active base wall and
                ' when showMcap is set.
                If Not ST.BaseWallIsActive Then Exit Sub
                If Not showMcap Then Exit Sub

                If Show_MinMax = True Then


                    ' Both trackers search for a smallest value: vmax becomes the smallest right
                    ' capacity MultR and vmin the smallest left capacity MultL, each starting at a
                    ' 1e9 ceiling.
                    vmin = 1000000000
                    vmax = 1000000000
                    jmax = 0
                    jmin = 0


                    For i As Integer = 0 To MyWW.Nd
                        If MyWW.RES.MultR(i, MyN) < vmax Then
                            vmax = MyWW.RES.MultR(i, MyN)
                            jmax = i
                        End If
                        If MyWW.RES.MultL(i, MyN) < vmin Then
                            vmin = MyWW.RES.MultL(i, MyN)
                            jmin = i
                        End If

                    Next

                End If

                PEN.Color = System.Drawing.Color.Red

                qxr = (CInt(Xo + (MyWW.RES.x - MyG.Xmin) * SCLX))

                If MyGS.CustomLocateZeroX = True Then
                    qxr = MyGS.CustomLocation.X
                End If
                qx = qxr

                ' kk becomes the first node at or below the wall instance top, and the capacity
                ' lines start there. If no node qualifies, or the scan throws, kk stays 0.
                kk = 0
                Try
                    For i As Integer = 0 To MyWW.RES.DoNotUseBaseWall.GetUpperBound(0)
                        If MyWW.RES.EL(i) <= MyWWinst.Top Then
                            kk = i
                            Exit For
                        End If
                    Next
                Catch ex As Exception

                End Try

                qy = (CInt(Yo + (MyG.Ymax - MyWW.RES.EL(kk)) * SCLY))
                px = (CInt(qxr - MyWW.RES.MultL(kk, MyN) / MyWW.S * SCLDraw))
                pxr = (CInt(qxr + (MyWW.RES.MultR(kk, MyN) / MyWW.S * SCLDraw)))


                Try
                    For i As Integer = kk To MyWW.RES.M.GetUpperBound(0)
                        qyr = (CInt(Yo + (MyG.Ymax - MyWW.RES.EL(i)) * SCLY))

                        ' Flagged nodes draw nothing but still move qy down. px and pxr are then
                        ' reassigned from qxr and rx, which still hold the last drawn node's
                        ' points, so the next drawn segment starts from there.
                        If Not MyWW.RES.DoNotUseBaseWall(i, MyN) Then

                            qxr = (CInt(qx - MyWW.RES.MultL(i, MyN) / MyWW.S * SCLDraw))
                            rx = (CInt((qx + MyWW.RES.MultR(i, MyN) / MyWW.S * SCLDraw)))


                            g.DrawLine(PEN, px, qy, qxr, qyr)
                            g.DrawLine(PEN, pxr, qy, rx, qyr)
                        End If

                        qy = qyr
                        px = qxr
                        pxr = rx
                    Next
                Catch ex As Exception

                End Try


                If Show_MinMax = True Then

                    qx = (CInt(Xo + (MyWW.RES.x - MyG.Xmin) * SCLX))

                    If MyGS.CustomLocateZeroX = True Then
                        qx = MyGS.CustomLocation.X
                    End If
                    Str = MyI.UnitM & "/" & MyI.UnitL
                    b.Color = System.Drawing.Color.Red
                    ' The smallest right capacity is labelled 10 px right of its capacity line. A
                    ' label at node 0 is lifted 5 px.
                    If vmax > 0 Then
                        qy = (CInt(Yo + (MyG.Ymax - MyWW.RES.EL(jmax)) * SCLY))
                        If jmax = 0 Then
                            qy += -5
                        End If
                        qxr = (CInt(qx - (-vmax / MyWW.S * SCLDraw)))
                        g.DrawString(CStr(Math.Round(vmax / MyWW.S, 1)) & " " & Str, MyFont, b, CSng(qxr + 10), CSng(qy - 7))
                    End If

                    ' The smallest left capacity label is right-aligned 5 px left of the left
                    ' capacity line, using the text width measured with a 100 px wrap width.
                    If vmin > 0 Then
                        qy = (CInt(Yo + (MyG.Ymax - MyWW.RES.EL(jmin)) * SCLY))

                        If jmin = 0 Then
                            qy += -5
                        End If
                        strTXT = CStr(Math.Round(vmin / MyWW.S, 1)) & " " & Str
                        Dim size As SizeF = g.MeasureString(strTXT, MyFont, 100)
                        txt = size.ToSize.Width
                        qxr = (CInt(qx - (vmin / MyWW.S * SCLDraw) - txt - 5))
                        g.DrawString(strTXT, MyFont, b, CSng(qxr), CSng(qy - 7))
                    End If
                End If


            End If

        End Sub


    End Class

End Module
End Namespace
