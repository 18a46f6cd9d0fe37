' Chooses and feeds the drawing classes for pile views: a helical anchor's cross-section and side
' view, and a non-helical pile's section and side view built from length segments. addL sets the
' free length, fixed length and relative position that the helical methods read. addLandIndex sets
' the segment list and total length that the non-helical methods and the index lookups read, so
' each must run before its group. Diameters are multiplied by Project3D.GeneralInfo.ConvDX before
' being passed on, while lengths are passed unchanged.
Imports System.Drawing
Imports System.Windows.Forms

Namespace DEEPEX2014
Class GraphicsPerformer

    Private Lfree As Single
    Private Lfixed As Single
    ''' <summary>
    ''' This is the fraction of Lfree + Lfixed at which the cross-section is taken.
    ''' </summary>
    Private position As Single
    Private Lcurrent As Single
    Private Li As New List(Of Lsection)
    Private Lpile As Single = 0

    Public Sub New()




    End Sub
    Public Sub addL(Lfree As Single, Lfixed As Single, position As Single)

        Me.Lfree = Lfree
        Me.Lfixed = Lfixed
        Me.position = position
        ' Lcurrent is the distance along the anchor for the section. For example, position 0.5
        ' with Lfree 5 and Lfixed 10 gives 7.5.
        Lcurrent = position * (Lfree + Lfixed)

    End Sub
    Public Sub DrawSectionPlot(ByRef section As Helical_Anchor, ByRef illustration As PictureBox, ByRef graphics As Graphics,
                               HasGrout As Boolean, HasDifferentLgrout As Boolean, ByVal Dgrout As Single, Lgrout As Single,
                               ByVal Lex As Single)

        Dim scale As Double = Project3D.GeneralInfo.ConvDX
        Dim Dh As Single = section.Dp
        ' Dh, the frame size, takes Dgrout before it may be zeroed below. The section view
        ' therefore keeps one scale along the whole anchor, while grout appears only where it
        ' exists.
        If HasGrout Then
            Dh = Math.Max(Dgrout, section.Dp)
            If HasDifferentLgrout Then
                ' With a separate grout length, grout is shown only for Lgrout ≤ Lcurrent ≤
                ' Lfixed. Otherwise it is shown for any Lcurrent up to Lfixed.
                If (Lcurrent > Lfixed Or Lcurrent < Lgrout) Then Dgrout = 0
            Else
                If Lcurrent > Lfixed Then Dgrout = 0
            End If
        Else
            Dgrout = 0
        End If
        Dim draftexternalpipe As Single = 1
        If section.HasExternalPipe Then
            Dh = Math.Max(Dh, section.ExternalPipe.Dp)
            ' The external pipe is drawn only within the last Lex of the length. With Lfree 5,
            ' Lfixed 10 and Lex 3, it appears from Lcurrent 12 onward.
            If (Lcurrent < Lfree + Lfixed - Lex) Then draftexternalpipe = 0
        Else
            draftexternalpipe = 0
        End If

        ' The 0/1 factor draftexternalpipe zeroes the pipe sizes wherever the pipe is not drawn.
        ' SectionType 2 selects the hollow square drawing, 1 the solid square and 0 the pipe; any
        ' other value draws nothing.
        If section.SectionType = 2 Then
            Dim myillustration As New GraphicsHelicalHollowSquare
            myillustration.define(illustration, illustration.BackColor)
            myillustration.inputDrawdata(Dh * scale, section.Dp * scale, section.Tp * scale, Dgrout * scale,
                        draftexternalpipe * section.ExternalPipe.Dp * scale, draftexternalpipe * section.ExternalPipe.Tp * scale)
            myillustration.rendering(graphics)
        ElseIf section.SectionType = 1 Then
            Dim myillustration As New GraphicsHelicalSolidSquare
            myillustration.define(illustration, illustration.BackColor)
            myillustration.inputDrawdata(Dh * scale, section.Dp * scale, Dgrout * scale,
                        draftexternalpipe * section.ExternalPipe.Dp * scale, draftexternalpipe * section.ExternalPipe.Tp * scale)
            myillustration.rendering(graphics)
        ElseIf (section.SectionType = 0) Then
            Dim myillustration As New GraphicsHelicalPipe
            myillustration.define(illustration, illustration.BackColor)
            myillustration.inputDrawdata(Dh * scale, section.Dp * scale, section.Tp * scale, Dgrout * scale,
                        draftexternalpipe * section.ExternalPipe.Dp * scale, draftexternalpipe * section.ExternalPipe.Tp * scale)
            myillustration.rendering(graphics)
        End If


    End Sub
    Public Sub DrawSidePlot(ByRef section As Helical_Anchor, ByRef illustration As PictureBox, ByRef graphics As Graphics,
                            HasGrout As Boolean, HasDifferentLgrout As Boolean, ByVal Dgrout As Single, Lgrout As Single,
                            ByVal Lex As Single, scaletofit As Boolean)

        Dim scale As Single = Project3D.GeneralInfo.ConvDX
        Dim Dh As Single = section.Dp
        Dim draftexternalpipe As Single
        Dim drawscaley As Single
        Dim drawscalex As Single
        ' Helix plates count at 60% of their diameter toward the frame width. With a single plate,
        ' its size stands for every helix; otherwise plate i is paired with helix i.
        For myhelix = 1 To section.Nhelix
            If section.MyPlates.Count > 1 Then
                Dh = Math.Max(Dh, 0.6 * section.MyPlates(myhelix - 1).Dh)
            Else
                Dh = Math.Max(Dh, 0.6 * section.MyPlates(0).Dh)
            End If
        Next
        If Not HasGrout Then
            Dgrout = 0
        Else
            Dh = Math.Max(Dh, Math.Max(Dgrout, section.Dp))
        End If
        draftexternalpipe = 1
        If section.HasExternalPipe = False Then
            draftexternalpipe = 0
        Else
            Dh = Math.Max(Dh, section.ExternalPipe.Dp)
        End If

        ' Without a separate grout length, 0 is passed on as Lgrout.
        If HasDifferentLgrout = False Then Lgrout = 0
        ' 80% of the picture height spans Lfree + Lfixed; for example, height 500 and length 20
        ' give 20 pixels per unit. With scaletofit, the frame width Dh fills a quarter of the
        ' picture width. Otherwise x uses the same scale as y, which keeps true proportions.
        drawscaley = 0.8 * illustration.Height / (Lfree + Lfixed)
        If scaletofit Then
            drawscalex = 0.25 * illustration.Width / (Dh * scale)
        Else
            drawscalex = drawscaley
        End If

        If section.SectionType = 2 Then
            Dim myillustration As New GraphicsHelicalHollowSquareSide
            myillustration.define(illustration, CType(illustration, PictureBox).BackColor)
            myillustration.inputDrawdata(section.Dp * scale, Lfree, Lfixed, position, section.Tp * scale,
                Dgrout * scale, Lgrout, draftexternalpipe * section.ExternalPipe.Dp * scale, draftexternalpipe * section.ExternalPipe.Tp * scale,
                Lex, drawscalex, drawscaley, section.InitialOffset, section.MyPlates, section.Nhelix)
            myillustration.rendering(graphics)
        ElseIf section.SectionType = 1 Then
            Dim myillustration As New GraphicsHelicalSolidSquareSide
            myillustration.define(illustration, CType(illustration, PictureBox).BackColor)
            myillustration.inputDrawdata(section.Dp * scale, Lfree, Lfixed, position, Dgrout * scale, Lgrout, draftexternalpipe * section.ExternalPipe.Dp * scale,
                draftexternalpipe * section.ExternalPipe.Tp * scale, Lex, drawscalex, drawscaley, section.InitialOffset, section.MyPlates, section.Nhelix)
            myillustration.rendering(graphics)
        ElseIf (section.SectionType = 0) Then
            Dim myillustration As New GraphicsHelicalPipeSide
            myillustration.define(illustration, CType(illustration, PictureBox).BackColor)
            myillustration.inputDrawdata(section.Dp * scale, Lfree, Lfixed, position, section.Tp * scale,
                Dgrout * scale, Lgrout, draftexternalpipe * section.ExternalPipe.Dp * scale, draftexternalpipe * section.ExternalPipe.Tp * scale,
                Lex, drawscalex, drawscaley, section.InitialOffset, section.MyPlates, section.Nhelix)
            myillustration.rendering(graphics)
        End If


    End Sub
    Public Sub addLandIndex(L As List(Of Lsection))
        ' The list is held by reference, so later changes to it show here. Lpile is the sum of the
        ' segment lengths, which DrawSectionPlotNH uses to turn a relative position into a length.
        Li = L
        Lpile = 0
        For i = 1 To Li.Count
            Lpile = Li(i - 1).dL + Lpile
        Next
    End Sub

    ''' <summary>
    ''' Returns the NonHelicalIndex of the first segment whose [Li, Lf] range contains lposition.
    ''' The bounds are inclusive, so a shared boundary goes to the earlier segment. With no match,
    ''' the result is Nothing.
    ''' </summary>
    Public Function SectionIndex(lposition)
        For i = 1 To Li.Count
            If lposition <= Li(i - 1).Lf And lposition >= Li(i - 1).Li Then
                SectionIndex = Li(i - 1).NonHelicalIndex
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Runs the same search as SectionIndex but returns the segment's place in the list, or Nothing
    ''' when none matches. DrawSectionPlotNH checks for that Nothing.
    ''' </summary>
    Public Function Lindex(lposition)
        For i = 1 To Li.Count
            If lposition <= Li(i - 1).Lf And lposition >= Li(i - 1).Li Then
                Lindex = i - 1
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' This late-bound overload draws any section object that has a DrawSection(illustration,
    ''' graphics) member.
    ''' </summary>
    Public Sub DrawSectionPlot(ByRef section As Object, ByRef illustration As Object, ByRef graphics As Object)

        section.DrawSection(illustration, graphics)

    End Sub
    ''' <summary>
    ''' Cross-section of a non-helical pile at position (a fraction of the length set by
    ''' addLandIndex, from the top): the section of the segment there, tapered by how far into the
    ''' segment the point lies.
    ''' </summary>
    Public Sub DrawSectionPlotNH(ByRef illustration As PictureBox, ByRef graphics As Graphics, ByVal position As Single,
                                 ByRef pile As Object, ByRef NHsections As List(Of Object))
        Dim lpos As Single = position * Lpile
        Dim k = Lindex(lpos)
        If k Is Nothing Then
            DrawEmpty(illustration, graphics)
            Exit Sub
        End If
        Dim seg As Lsection = Li(k)
        ' This is the fraction of the segment reached at the point; for example, Li 4, dL 2 and
        ' lpos 5 give 0.5. A zero-length segment uses 1, which avoids dividing by zero.
        Dim percentage As Single = If(seg.dL > 0, (lpos - seg.Li) / seg.dL, 1)
        NHsections(seg.NonHelicalIndex).DrawSection(illustration, graphics, percentage, seg.PreviousSection, seg.IsTampered)
    End Sub

    ''' <summary>
    ''' Side view of a non-helical pile: every segment of L drawn as a band into one buffer, with
    ''' the section marker at position. As in DrawSidePlot, 80% of the height spans the length and,
    ''' with scaletofit, the widest section fills a quarter of the width.
    ''' </summary>
    Public Sub DrawSidePlotNH(ByRef pile As Object, ByRef illustration As PictureBox, ByRef graphics As Graphics, ByRef L As List(Of Lsection),
                              ByVal position As Single, ByRef NHsections As List(Of Object), ByVal scaletofit As Boolean)
        Dim Lall As Single = 0
        Dim Dmax As Single = 0
        For Each seg As Lsection In L
            Lall = Lall + seg.dL
            ' Dmax is the largest getD value at fraction 1 over all segments. It matters only with
            ' scaletofit, and the Dmax > 0 test keeps that division defined.
            Dmax = Math.Max(Dmax, CSng(NHsections(seg.NonHelicalIndex).getD(1, seg.PreviousSection, seg.IsTampered)))
        Next
        Dim drawscaley As Single = 0.8 * illustration.Height / Lall
        Dim drawscalex As Single = drawscaley
        If scaletofit And Dmax > 0 Then drawscalex = 0.25 * illustration.Width / (Dmax * Project3D.GeneralInfo.ConvDX)

        ' Segments draw into an off-screen buffer cleared to the back colour. The buffer is then
        ' rendered to graphics in one step and disposed.
        Dim buffer As BufferedGraphics = BufferedGraphicsManager.Current.Allocate(illustration.CreateGraphics, illustration.DisplayRectangle)
        buffer.Graphics.Clear(illustration.BackColor)
        For Each seg As Lsection In L
            NHsections(seg.NonHelicalIndex).DrawSide(illustration, graphics, buffer, Lall, seg.dL, seg.Li, drawscalex, drawscaley, position, seg.IsTampered, seg.PreviousSection)
        Next
        buffer.Render(graphics)
        buffer.Dispose()
    End Sub
    Public Sub DrawEmpty(ByRef illustration As PictureBox, ByRef graphics As Graphics)
        ' This is used when the position falls outside every segment.
        graphics.Clear(illustration.BackColor)
    End Sub

End Class
End Namespace
