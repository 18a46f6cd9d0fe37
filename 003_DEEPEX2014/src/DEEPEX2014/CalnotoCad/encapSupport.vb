' Turns one Support into drawing entities for a design-section cross-section: a placed and rotated
' block reference, the support geometry inside it, and reaction arrows with force labels. Every
' method reads the wrapped Support, and callers pass the owning encapDesignSection, which supplies
' the section arrays in arrayRefs, the convDXtoBig and convertAngle conversions, and the layer
' names. render chooses a layer from the support's active state at a stage index, then draws
' according to the support Type. Steel and timber struts and rakers are drawn through
' encapSteelBeam; hydraulic struts go through renderHydraulics, which builds its pieces from
' renderConnectorBlock, renderTransition and renderStiffeners. Attached wales are drawn with
' renderWale, and Type 6 supports with renderWaleSupport, and both use the same beam-pair layout.
Imports DEEPEX2014.CalnotoCad
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_Tiebacks
Imports DEEPEX2014.MOD_Struts
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_HydraulicStruts
Imports DEEPEX2014.MOD_WaleBeams
Imports DEEPEX2014.MOD_Wales
Imports DEEPEX2014.MOD_HydraulicWales

Namespace DEEPEX2014.CalnotoCad
    ''' <summary>
    ''' Wraps a single Support. It draws the support into a shared entity collection in local
    ''' coordinates and returns a block reference that places those coordinates at the support's X/Z
    ''' position and angle.
    ''' </summary>
    Friend Class encapSupport

        ''' <summary>
        ''' Starts as a fresh Support but is replaced by the constructor argument, so every method
        ''' works on the Support handed to New.
        ''' </summary>
        Friend thisSupport As New Support

        Dim supportBlock As New classEntitiesCollection

        ''' <summary>
        ''' Stores the caller's Support so that later name, height and render calls read its current
        ''' Type, Index, geometry and stage arrays.
        ''' </summary>
        Public Sub New(ByRef sup As Support)
            thisSupport = sup
        End Sub

        ''' <summary>
        ''' The support's X becomes the drawing x and its Z becomes the drawing y, with a zero third
        ''' coordinate, matching the X/Z insertion used by render and renderSupportReactions.
        ''' </summary>
        Friend Function getPosition() As sVertexType
            getPosition = New sVertexType(thisSupport.X, thisSupport.Z, 0)
        End Function

        Friend Function getAngle() As Double
            getAngle = thisSupport.Angle
        End Function

        ''' <summary>
        ''' Any exception while reading IsActive for the given stage index, for example an index
        ''' outside the stored stages, is reported as inactive (False) instead of being raised.
        ''' </summary>
        Friend Function isActive(index As Integer) As Boolean
            Try
                isActive = thisSupport.IsActive(index)
            Catch ex As Exception
                isActive = False
            End Try

        End Function


        ''' <summary>
        ''' Maps the Type code to a display label: 0 to 6 cover tieback, strut, raker, slab, fixed,
        ''' spring and wale support, and any other code gives "Other". getName uses this as its
        ''' fallback label.
        ''' </summary>
        Friend Function getTypeName() As String
            Select Case thisSupport.Type
                Case 0
                    getTypeName = "Tieback"
                Case 1
                    getTypeName = "Strut"
                Case 2
                    getTypeName = "Raker"
                Case 3
                    getTypeName = "Slab"
                Case 4
                    getTypeName = "Fixed"
                Case 5
                    getTypeName = "Spring"
                Case 6
                    getTypeName = "Wale Support"
                Case Else
                    getTypeName = "Other"
            End Select
        End Function

        ''' <summary>
        ''' Type 0 reads the tieback array and Type 3 reads the slab array. Types 1 and 2 share the
        ''' strut arrays, chosen by StrutSectionType: 0 steel struts, 1 hydraulic struts, 2 timber
        ''' struts. Every lookup uses thisSupport.Index. A StrutSectionType outside 0 to 2 leaves
        ''' the result unset (Nothing), and Types 4 and up return getTypeName.
        ''' </summary>
        Friend Function getName(parentDS As encapDesignSection) As String
            Select Case thisSupport.Type
                Case 0
                    getName = parentDS.arrayRefs.rTiebacks(thisSupport.Index).Name
                Case 1, 2
                    Select Case thisSupport.StrutSectionType
                        Case 1
                            getName = parentDS.arrayRefs.rHydraulicStruts(thisSupport.Index).Name
                        Case 0
                            getName = parentDS.arrayRefs.rStruts(thisSupport.Index).Name
                        Case 2
                            Dim TMBS = parentDS.arrayRefs.rTimberStruts(thisSupport.Index)
                            getName = TMBS.Name
                    End Select
                Case 3

                    getName = parentDS.arrayRefs.rSlabs(thisSupport.Index).Name
                Case Else
                    getName = getTypeName()
            End Select
        End Function

        ''' <summary>
        ''' Returns a section dimension converted through convDXtoBig, chosen by Type and
        ''' StrutSectionType as in getName. Fixed (4), spring (5) and unknown types fall through
        ''' with 0. A Type 6 support whose entry is missing, or which uses hydraulic walers, also
        ''' keeps the default 0.
        ''' </summary>
        Friend Function getSupportHeight(ByRef parentDS As encapDesignSection) As Double
            Dim TB As Tieback, SL As ConcreteSection, MBS As MOD_TimberSections.TimberSection
            Select Case thisSupport.Type
                Case 0
                    'tieback
                    TB = parentDS.arrayRefs.rTiebacks(thisSupport.Index)
                    ' A tieback's height is its Dfix value, the same value render uses as the
                    ' drawn tieback diameter.
                    getSupportHeight = parentDS.convDXtoBig(TB.Dfix)

                Case 6
                    ' Wale supports are read from the WaleSupports collection in the imported
                    ' modules, not through parentDS.arrayRefs, and are indexed by the same
                    ' thisSupport.Index.
                    Dim WS As WaleSupport = WaleSupports(thisSupport.Index)
                    If Not (WS Is Nothing) AndAlso Not WS.UseHydraulicWalers Then
                        ' Takes the D of the wale section's BM that the wale support's
                        ' SectionIndex selects.
                        getSupportHeight = parentDS.convDXtoBig(parentDS.arrayRefs.rWaleSections(WS.SectionIndex).BM.D)
                    End If

                Case 1, 2
                    Select Case thisSupport.StrutSectionType
                        Case 1
                            Dim HS = parentDS.arrayRefs.rHydraulicStruts(thisSupport.Index)
                            ' For a hydraulic strut, the height comes from its main strut section
                            ' beam, not from the hydraulic unit diameter used in renderHydraulics.
                            getSupportHeight = parentDS.convDXtoBig(HS.MainStrutSection.BM.D)
                        Case 0
                            Dim ST = parentDS.arrayRefs.rStruts(thisSupport.Index)
                            getSupportHeight = parentDS.convDXtoBig(ST.BM.D)
                        Case 2
                            MBS = parentDS.arrayRefs.rTimberStruts(thisSupport.Index)
                            getSupportHeight = parentDS.convDXtoBig(MBS.D)
                    End Select

                Case 3
                    SL = parentDS.arrayRefs.rSlabs(thisSupport.Index)
                    getSupportHeight = parentDS.convDXtoBig(SL.H)

                Case 4

                Case 5

                Case Else
                    getSupportHeight = 0
            End Select
        End Function

        ''' <summary>
        ''' Builds a block on the reactions layer holding up to two arrows with labels: one at the
        ''' support's start (FxST) on the WallIndex side, and one at its far end (FxEND) on the
        ''' WallIndexEnd side. Each arrow is drawn only when getWallsToDraw returns that wall index
        ''' or 2, meaning both walls. The block comes back empty when the support is inactive at
        ''' stage indx.
        ''' </summary>
        Friend Function renderSupportReactions(ByRef prj As classProject, ByRef parentDS As encapDesignSection, indx As Integer, renderJustActive As Boolean, cutOffX As Double, flagBackwards As Boolean) As sSimpleBlock
            Dim rLayername As String = parentDS.layerName_Reactions
            ' Scale factor for arrow length: each arrow runs fx * txtHt from its start point, so
            ' with baseTxtHt 2 a force of 120 gives a 12-unit arrow.
            Dim txtHt = prj.settings.baseTxtHt * 0.05
            renderSupportReactions = New sSimpleBlock(rLayername, "ByLayer")

            ' The block is created before this early exit, so an inactive support yields an empty
            ' block rather than Nothing.
            If thisSupport.IsActive(indx) = False Then Exit Function

            Dim angle As Double = 0
            Dim insPt As New sVertexType
            insPt.x = thisSupport.X
            insPt.y = thisSupport.Z
            ' Works out to 90 - Angle; for example, Angle 15 gives 75. When drawn backwards, 180
            ' more is added and the start point moves Lfree toward the other wall: plus for wall
            ' 0, minus for wall 1.
            angle = 270 - thisSupport.Angle - 180
            If flagBackwards Then
                angle += 180
                If thisSupport.WallIndex = 0 Then
                    insPt.x = thisSupport.X + thisSupport.Lfree
                ElseIf thisSupport.WallIndex = 1 Then
                    insPt.x = thisSupport.X - thisSupport.Lfree
                End If
            End If

            Dim wallsToDraw As Integer = prj.getWallsToDraw
            ' Every type except tieback (0) turns the arrow a further 180 degrees. Strut (1) and
            ' slab (3) also move the start x to cutOffX when only one wall is drawn. For example,
            ' a strut at Angle 0 that is not backwards gives 90 + 180 = 270.
            Select Case thisSupport.Type
                Case 0
                Case 1
                    angle += 180
                    If Not wallsToDraw = 2 Then
                        insPt.x = cutOffX
                    End If

                Case 2
                    angle += 180
                Case 3
                    angle += 180
                    If Not wallsToDraw = 2 Then
                        insPt.x = cutOffX
                    End If

                Case 4
                    angle += 180
                Case 5
                    angle += 180
                Case 6
                    angle += 180
            End Select

            ' Despite its name, this holds the text alignment code passed to .alignment below;
            ' wall 0 keeps alignment 0.
            Dim textheight As Integer = 0
            If thisSupport.WallIndex = 1 Then textheight = 11 'AutoCAD.TextAlignmentType.Right
            ' Brings positive angles into 0 to 360, for example 450 to 90. VB Mod keeps the
            ' dividend's sign, so a negative angle such as -110 stays -110.
            angle = angle Mod 360
            Dim fx As Double

            If wallsToDraw = thisSupport.WallIndex Or wallsToDraw = 2 Then
                ' Proportional mode uses the raw force as the length factor. Otherwise every arrow
                ' is 50 units times txtHt long, and only the sign of the force is kept, so the
                ' arrow still flips direction for negative reactions.
                If prj.settings.settingDiagramReactionsProportional Then
                    fx = thisSupport.FxST(indx)
                Else
                    fx = 50 * Math.Sign(thisSupport.FxST(indx))
                End If

                ' The arrow starts at insPt and runs along angle for fx * txtHt; a negative fx
                ' sends it the opposite way.
                Dim actionProducedLine As New slineType(insPt, insPt.themA_deg(angle, fx * txtHt), "0", "ByLayer")
                Dim actionProducedPoly As sPolylineType = actionProducedLine.getArrowHead(prj.settings.baseTxtHt, 40, True)
                ' The label is |FxST / S| with two decimals, followed by the project's force and
                ' length unit strings. For example, FxST 240 and S 3 give "80.00" plus the units.
                Dim ReactionNote As String = String.Format("{0:0.00} " & parentDS.thisSection.ProjectInfo.UnitF & "/" & parentDS.thisSection.ProjectInfo.UnitL, Math.Abs(thisSupport.FxST(indx) / thisSupport.S))

                ' The text sits at the arrow's second vertex, raised by 0.3 of the base text
                ' height, and uses the wall-based alignment chosen above.
                Dim actionProducedText As New sTextType(ReactionNote, actionProducedLine.vertex(1).x, actionProducedLine.vertex(1).y + prj.settings.baseTxtHt * 0.3, prj.settings.baseTxtHt, 0, "0", "ByLayer") With {.alignment = textheight}

                renderSupportReactions.addEntity(actionProducedLine)
                renderSupportReactions.addEntity(actionProducedPoly)
                renderSupportReactions.addEntity(actionProducedText)

            End If

            ' Far-end reaction, drawn under the same wall rule but tested against WallIndexEnd. It
            ' reuses the final start angle, so both arrows are parallel.
            If wallsToDraw = thisSupport.WallIndexEnd Or wallsToDraw = 2 Then
                Dim angleEnd As Double = angle

                If prj.settings.settingDiagramReactionsProportional Then
                    fx = thisSupport.FxEND(indx)
                Else
                    fx = 50 * Math.Sign(thisSupport.FxEND(indx))
                End If

                ' Strut and slab arrows at the far end start from the same point as the start
                ' arrow, which is already moved to cutOffX when only one wall is shown. Every
                ' other type offsets the start point by Lfree along the arrow angle.
                Dim endpoint As sVertexType
                Select Case thisSupport.Type
                    Case 1, 3
                        endpoint = insPt.clone
                    Case Else
                        endpoint = insPt.themA_deg(angle, thisSupport.Lfree)
                End Select


                Dim actionProducedLine As New slineType(endpoint, endpoint.themA_deg(angleEnd, fx * txtHt), "0", "ByLayer")
                ' Same construction as the start arrow, but the arrow head is built with 45
                ' instead of 40.
                Dim actionProducedPoly As sPolylineType = actionProducedLine.getArrowHead(prj.settings.baseTxtHt, 45, True)

                Dim textheightEnd As Integer = 0
                ' Alignment follows WallIndexEnd here, so the far label is aligned for its own
                ' wall side.
                If thisSupport.WallIndexEnd = 1 Then textheightEnd = 11 'AutoCAD.TextAlignmentType.Right
                Dim ReactionNote As String = String.Format("{0:0.00} " & parentDS.thisSection.ProjectInfo.UnitF & "/" & parentDS.thisSection.ProjectInfo.UnitL, Math.Abs(thisSupport.FxEND(indx) / thisSupport.S))

                Dim actionProducedText As New sTextType(ReactionNote, actionProducedLine.vertex(1).x, actionProducedLine.vertex(1).y + prj.settings.baseTxtHt * 0.3, prj.settings.baseTxtHt, 0, "0", "ByLayer") With {.alignment = textheightEnd}

                renderSupportReactions.addEntity(actionProducedLine)
                renderSupportReactions.addEntity(actionProducedPoly)
                renderSupportReactions.addEntity(actionProducedText)
            Else

            End If

        End Function

        ''' <summary>
        ''' Draws the support into blck in local coordinates starting at (x0, y0) with direction
        ''' ang, which all start at zero, and returns a block reference that positions and rotates
        ''' that geometry. Only the strut case moves y0. renderJustActive decides whether a newly
        ''' activated support gets its own layer, and cutOffDist limits how much of a long support
        ''' is drawn.
        ''' </summary>
        Friend Function render(ByRef blck As classEntitiesCollection, ByRef parentDS As encapDesignSection, indx As Integer,
                               renderJustActive As Boolean, cutOffDist As Double, flagBackwards As Boolean,
                               ByRef P3 As Project3D_Deep) As sBlockReference

            Dim BR As New sBlockReference

            BR.position.x = thisSupport.X
            BR.position.y = thisSupport.Z
            ' Rotation is Angle + 90. flagBackwards adds 180 and shifts the position by Lfree in
            ' the same way renderSupportReactions does, so arrows and geometry stay together.
            BR.rotation = thisSupport.Angle + 90


            Dim layerName As String
            If flagBackwards Then
                BR.rotation += 180
                If thisSupport.WallIndex = 0 Then
                    BR.position.x = thisSupport.X + thisSupport.Lfree
                ElseIf thisSupport.WallIndex = 1 Then
                    BR.position.x = thisSupport.X - thisSupport.Lfree
                End If
            End If

            ' Active at stage indx uses the active layer. If renderJustActive is set and the
            ' support was inactive at the previous stage, the just-active layer is used instead;
            ' stage 0 has no previous stage, so it never gets that layer. Inactive supports use
            ' the inactive layer.
            If thisSupport.IsActive(indx) Then
                layerName = parentDS.layerName_SupportActive
                If indx > 0 And renderJustActive Then
                    If thisSupport.IsActive(indx - 1) = False Then layerName = parentDS.layerName_JustActive
                End If
            Else
                layerName = parentDS.layerName_SupportInactive
            End If

            Dim x0 As Double = 0
            Dim y0 As Double = 0
            Dim ang As Double = 0
            Select Case thisSupport.Type
                Case 0 'tieback
                    Dim flagCutOff As Boolean = False
                    Dim flagCutFree As Boolean = False
                    Dim flagCutFix As Boolean = False
                    Dim Lfixed As Double
                    Dim Lfree As Double
                    Dim CutOffLength As Double
                    Try
                        ' Turns the cut-off distance into a length along the inclined tieback:
                        ' cutOffDist 6 at Angle 60 gives 6 / 0.5 = 12. Near 90 degrees the cosine
                        ' is tiny, so the length becomes huge, exceeds the tieback length, and no
                        ' cut is applied.
                        CutOffLength = cutOffDist / Math.Abs(Math.Cos(Math.PI * thisSupport.Angle / 180))
                    Catch ex As Exception
                        CutOffLength = cutOffDist
                    End Try


                    ' Fills Lfree, Lfixed and the three cut flags through ByRef; the returned
                    ' total is not used here.
                    calcTiebackCutLength(CutOffLength, Lfree, Lfixed, flagCutOff, flagCutFree, flagCutFix)

                    ' draws out the associated wale beams
                    If Not (thisSupport.WaleBeamIndex < 0) Then
                        ' A non-negative WaleBeamIndex selects the start wale. The wale's offset
                        ' from the block position is measured as a polar vector. It is then
                        ' re-expressed in the block's local frame by taking the difference of the
                        ' converted angles, so the wale lands at the right place once the block is
                        ' rotated.
                        Dim thisWaleBeam = parentDS.thisSection.WaleBeams(thisSupport.WaleBeamIndex)
                        Dim supPoint As New sVertexType(thisWaleBeam.x, thisWaleBeam.z, 0)
                        Dim inbetween As sPolar = BR.position.ThemB(supPoint)
                        'mathematical angle between tieback and waler ( being < > 180)
                        Dim theta = parentDS.convertAngle(thisSupport.Angle) - parentDS.convertAngle(inbetween.getAngleDeg)
                        Dim walerLocation As sVertexType = New sVertexType(x0, y0, 0).themA_deg(theta, inbetween.distance)

                        Dim waleBeamStartx As Double = walerLocation.x
                        Dim waleBeamStarty As Double = walerLocation.y
                        Dim thisWaleBeamSection As WaleSection = parentDS.arrayRefs.rWaleSections(thisWaleBeam.Index)
                        ' waler modelled in dxf coords, rotation already in autocad format - so use autocad formatted rotations in drawing the waler section perpendicular to angle of the support
                        Dim cAngle As Double = parentDS.convertAngle(thisWaleBeam.Angle) - parentDS.convertAngle(thisSupport.Angle)
                        If thisWaleBeamSection.Auto_Angle Then
                            renderWale(blck, thisWaleBeam, parentDS, waleBeamStarty, waleBeamStartx, cAngle, layerName, P3.HydraulicWalers)
                        Else
                            renderWale(blck, thisWaleBeam, parentDS, waleBeamStarty, waleBeamStartx, cAngle, layerName, P3.HydraulicWalers)

                        End If
                    End If

                    ' ending waler
                    ' draws out the associated wale beams
                    If Not (thisSupport.WaleBeamIndexEnd < 0) Then
                        ' Same placement as the start wale, but for the wale chosen by
                        ' WaleBeamIndexEnd.
                        Dim thisWaleBeam = parentDS.thisSection.WaleBeams(thisSupport.WaleBeamIndexEnd)
                        Dim supPoint As New sVertexType(thisWaleBeam.x, thisWaleBeam.z, 0)
                        Dim inbetween As sPolar = BR.position.ThemB(supPoint)
                        'mathematical angle between tieback and waler ( being < > 180)
                        Dim theta = parentDS.convertAngle(thisSupport.Angle) - parentDS.convertAngle(inbetween.getAngleDeg)
                        Dim walerLocation As sVertexType = New sVertexType(x0, y0, 0).themA_deg(theta, inbetween.distance)

                        Dim waleBeamStartx As Double = walerLocation.x
                        Dim waleBeamStarty As Double = walerLocation.y
                        Dim thisWaleBeamSection As WaleSection = parentDS.arrayRefs.rWaleSections(thisWaleBeam.Index)
                        ' waler modelled in dxf coords, rotation already in autocad format - so use autocad formatted rotations in drawing the waler section perpendicular to angle of the support
                        Dim cAngle As Double = parentDS.convertAngle(thisWaleBeam.Angle) - parentDS.convertAngle(thisSupport.Angle)
                        If thisWaleBeamSection.Auto_Angle Then
                            renderWale(blck, thisWaleBeam, parentDS, waleBeamStarty, waleBeamStartx, cAngle, layerName, P3.HydraulicWalers)
                        Else
                            renderWale(blck, thisWaleBeam, parentDS, waleBeamStarty, waleBeamStartx, cAngle, layerName, P3.HydraulicWalers)

                        End If
                    End If


                    ' The tieback section gives the drawn diameter: its Dfix converted through
                    ' convDXtoBig, the same value getSupportHeight returns.
                    Dim tb = parentDS.arrayRefs.rTiebacks(thisSupport.Index)

                    Dim tbDia = parentDS.convDXtoBig(tb.Dfix)
                    Dim tbPoint As New sVertexType(x0, y0, 0)
                    ' transformationVector

                    Dim tieEnd As sVertexType = tbPoint.themA_deg(ang, Lfree)

                    ' These two corners sit half a diameter either side of the end of the free
                    ' length and form the near edge of the grout body.
                    Dim tieTopRight As sVertexType = tieEnd.themA_deg(ang + 90, tbDia / 2)
                    Dim tieBotRight As sVertexType = tieEnd.themA_deg(ang - 90, tbDia / 2)
                    ' half dia of the hollow segment = dia of the solid bit
                    Dim tbSolidDia As Double = tbDia
                    ' Line weight used for the tendon lines.
                    Dim tbSize As Integer = 40
                    ' When the free length is cut, the tendon is drawn as two lines with a gap of
                    ' one diameter centred at Lfree / 2. Each edge of the gap gets a three-vertex
                    ' polyline whose bulges of +0.25 and -0.25 give an S-shaped break mark. For
                    ' example, Lfree 8 and diameter 0.4 leave the gap from 3.8 to 4.2.
                    If flagCutFree Then

                        Dim beginFreeSegment As sVertexType = tbPoint.themA_deg(ang, Lfree / 2 - tbSolidDia / 2)
                        Dim tieFreeStartTopLeft As sVertexType = beginFreeSegment.themA_deg(ang + 90, tbSolidDia)
                        Dim tieFreeStartBotLeft As sVertexType = beginFreeSegment.themA_deg(ang - 90, tbSolidDia)

                        Dim endFreeSegment As sVertexType = tbPoint.themA_deg(ang, Lfree / 2 + tbSolidDia / 2)
                        Dim tieFreeEndTopRight As sVertexType = endFreeSegment.themA_deg(ang + 90, tbSolidDia)
                        Dim tieFreeEndBotRight As sVertexType = endFreeSegment.themA_deg(ang - 90, tbSolidDia)


                        Dim BMDtieLineTBr As New sPolylineType(layerName, "ByLayer")
                        Dim bulbe As Double = 0.25
                        Dim tryPolytop As New sPolylineVertexType(tieFreeStartTopLeft) With {.bulge = bulbe}
                        Dim tryPolytopLeg2 As New sPolylineVertexType(beginFreeSegment) With {.bulge = -bulbe}

                        Dim tryPolyLeft As New sPolylineVertexType(tieFreeStartBotLeft)
                        ' The vertices run from top, through the centre point, to bottom, so the
                        ' alternating bulge signs curve the two halves in opposite directions.
                        BMDtieLineTBr.addVertex(tryPolytop)
                        BMDtieLineTBr.addVertex(tryPolytopLeg2)
                        BMDtieLineTBr.addVertex(tryPolyLeft)
                        blck.addPolyline(BMDtieLineTBr)

                        Dim tryPolyphase2 As New sPolylineType(layerName, "ByLayer")


                        Dim tryPolytopleg1 As New sPolylineVertexType(tieFreeEndTopRight) With {.bulge = bulbe}
                        Dim tryPolytopLeg_2 As New sPolylineVertexType(endFreeSegment) With {.bulge = -bulbe}

                        Dim tryPolyRight As New sPolylineVertexType(tieFreeEndBotRight)

                        tryPolyphase2.addVertex(tryPolytopleg1)
                        tryPolyphase2.addVertex(tryPolytopLeg_2)
                        tryPolyphase2.addVertex(tryPolyRight)
                        blck.addPolyline(tryPolyphase2)

                        Dim beginFreeLine As New slineType(tbPoint, beginFreeSegment, layerName, "ByLayer") With {.lineWeight = tbSize}
                        Dim endFreeLine As New slineType(endFreeSegment, tieEnd, layerName, "ByLayer") With {.lineWeight = tbSize}
                        blck.addLine(beginFreeLine)
                        blck.addLine(endFreeLine)
                    Else

                        ' With no cut in the free length, one line runs the full Lfree + Lfixed,
                        ' through the grout as its centreline.
                        Dim pline As New slineType(tbPoint, tbPoint.themA_deg(ang, Lfree + Lfixed), layerName, "ByLayer") With {.lineWeight = tbSize}
                        blck.addLine(pline)

                    End If

                    '' now for the grout

                    Dim tbOuter = tbDia / 2

                    ' Far corners of the grout body, moved a further Lfixed along the tieback from
                    ' the near corners.
                    Dim groutTopRight As sVertexType = tieTopRight.themA_deg(ang, Lfixed)   ' shift by the lobar length
                    Dim groutBotRight As sVertexType = tieBotRight.themA_deg(ang, Lfixed)

                    ' When the fixed length is also cut, the grout is drawn as two closed, hatched
                    ' pieces with a jagged break of width tbOuter centred at Lfree + Lfixed / 2.
                    ' For example, Lfree 5, Lfixed 4 and tbOuter 0.2 put the first piece's break
                    ' at 6.9 and the second piece's start at 7.1.
                    If flagCutFix Then
                        Dim beginFixSegment As sVertexType = tbPoint.themA_deg(ang, Lfree + Lfixed / 2 - tbOuter / 2)
                        Dim tieFixedStart As sVertexType = beginFixSegment.themA_deg(ang + 90, tbOuter)
                        Dim tieFixedStartBot As sVertexType = beginFixSegment.themA_deg(ang - 90, tbOuter)

                        ' break symbol at the cut
                        Dim tapered As sVertexType = beginFixSegment.themA_deg(ang + 90, tbOuter / 2)
                        ' The two break tips leave from points a quarter-diameter above and below
                        ' the centreline, heading at -30 and +150 degrees to the tieback. This
                        ' gives the zigzag edge between the grout edges.
                        Dim taperedEnd As sVertexType = tapered.themA_deg(ang - 30, tbOuter * 0.66)

                        Dim tapered2 As sVertexType = beginFixSegment.themA_deg(ang - 90, tbOuter / 2)
                        Dim taperedEnd2 As sVertexType = tapered2.themA_deg(ang + 150, tbOuter * 0.66)

                        ' Vertex order traces the near grout edge, the break zigzag and back, so
                        ' closing the polyline gives a single boundary the hatch can fill.
                        Dim tbPline As New sPolylineType(layerName, "ByLayer")
                        tbPline.addVertex(tieTopRight)
                        tbPline.addVertex(tieFixedStart)
                        tbPline.addVertex(tapered)
                        tbPline.addVertex(taperedEnd)
                        tbPline.addVertex(taperedEnd2)
                        tbPline.addVertex(tapered2)
                        tbPline.addVertex(tieFixedStartBot)
                        tbPline.addVertex(tieBotRight)
                        tbPline.closed = True

                        blck.addPolyline(tbPline)
                        '' add hatch here
                        Dim thisHatch = New sHatchType(tbPline)
                        With thisHatch
                            .drawBoundary = True
                            .fillColor = "253"
                            .closed = True
                            .textureScale = 0.5
                            ' For a support inactive at this stage, the grout hatch switches to a
                            ' non-solid fill in a different colour from the active fill.
                            If Not thisSupport.IsActive(indx) Then
                                .fillColor = "1" '' red as not active
                                .isSolid = False
                            End If
                        End With
                        blck.addHatch(thisHatch)

                        ' Centreline through the first grout piece, from the end of the free
                        ' length up to the break.
                        Dim fixLine As New slineType(tieEnd, beginFixSegment, layerName, "ByLayer")
                        blck.addLine(fixLine)


                        '' and for the other end


                        Dim beginFixSegmentEnd As sVertexType = tbPoint.themA_deg(ang, Lfree + Lfixed / 2 + tbOuter / 2)
                        Dim tieFixedStartEnd As sVertexType = beginFixSegmentEnd.themA_deg(ang + 90, tbOuter)
                        Dim tieFixedStartBotEnd As sVertexType = beginFixSegmentEnd.themA_deg(ang - 90, tbOuter)

                        Dim taperedTopEnd As sVertexType = beginFixSegmentEnd.themA_deg(ang + 90, tbOuter / 2)
                        Dim taperedTopEnd2 As sVertexType = taperedTopEnd.themA_deg(ang - 30, tbOuter * 0.66)
                        Dim taperedBotEnd As sVertexType = beginFixSegmentEnd.themA_deg(ang - 90, tbOuter / 2)
                        Dim taperedBotEnd2 As sVertexType = taperedBotEnd.themA_deg(ang + 150, tbOuter * 0.66)


                        Dim tbPline2 As New sPolylineType(layerName, "ByLayer")
                        tbPline2.addVertex(groutTopRight)
                        tbPline2.addVertex(tieFixedStartEnd)
                        tbPline2.addVertex(taperedTopEnd)
                        tbPline2.addVertex(taperedTopEnd2)
                        tbPline2.addVertex(taperedBotEnd2)
                        tbPline2.addVertex(taperedBotEnd)
                        tbPline2.addVertex(tieFixedStartBotEnd)
                        tbPline2.addVertex(groutBotRight)
                        tbPline2.closed = True

                        blck.addPolyline(tbPline2)

                        Dim thisHatch2 = New sHatchType(tbPline2)
                        With thisHatch2
                            .drawBoundary = True
                            .fillColor = "253"
                            .closed = True
                            .textureScale = 0.5
                            If Not thisSupport.IsActive(indx) Then
                                .fillColor = "1" '' red as not active
                                .isSolid = False
                            End If
                        End With
                        blck.addHatch(thisHatch2)

                        ' Centreline through the second grout piece, out to the full Lfree +
                        ' Lfixed.
                        Dim fixLineSection2 As New slineType(beginFixSegmentEnd, tbPoint.themA_deg(ang, Lfree + Lfixed), layerName, "ByLayer")

                        blck.addLine(fixLineSection2)

                    Else
                        ' With no cut in the fixed length, the grout is a single rectangle from
                        ' the near corners to the far corners.
                        Dim tbPline2 As New sPolylineType(layerName, "ByLayer")
                        tbPline2.addVertex(tieTopRight)
                        tbPline2.addVertex(tieBotRight)
                        tbPline2.addVertex(groutBotRight)
                        tbPline2.addVertex(groutTopRight)
                        tbPline2.closed = True

                        Dim thisHatch2 = New sHatchType(tbPline2)
                        With thisHatch2
                            .drawBoundary = True
                            .fillColor = "253"
                            .closed = True
                            .textureScale = 0.5
                            If Not thisSupport.IsActive(indx) Then
                                .fillColor = "1" '' red as not active
                                .isSolid = False
                            End If
                        End With
                        blck.addHatch(thisHatch2)


                        blck.addPolyline(tbPline2)
                        'egde and centre lines

                        Dim fixLine As New slineType(tieEnd, tbPoint.themA_deg(ang, Lfree + Lfixed), layerName, "ByLayer")
                        blck.addLine(fixLine)
                    End If

                    ' end of grout

                Case 1 'strut
                    ' Unlike tiebacks and rakers, a strut's cut-off distance is used without
                    ' dividing by the cosine of its angle.
                    Dim CutOffLength As Double
                    CutOffLength = cutOffDist


                    ' The drawn strut length starts at Lfree and is shortened by each attached
                    ' wale, so the beam fits between the wales.
                    Dim strLengthNetOfWales As Double = thisSupport.Lfree
                    ' draws out the associated wale beams
                    If Not (thisSupport.WaleBeamIndex < 0) Then
                        Dim thisWale As WaleBeam = parentDS.thisSection.WaleBeams(thisSupport.WaleBeamIndex)

                        ' waleX is the wale's horizontal offset from the support. The strut loses
                        ' twice this and y0 moves by twice it, negated for a wale with a negative
                        ' Angle. For example, a wale 0.3 ahead with Lfree 10 leaves 9.4 and moves
                        ' y0 by 0.6.
                        Dim waleX = thisWale.x - thisSupport.X
                        Dim waleZ = thisWale.z - thisSupport.Z
                        strLengthNetOfWales = strLengthNetOfWales - 2 * waleX
                        If thisWale.Angle >= 0 Then
                            y0 = y0 + 2 * waleX

                        Else
                            waleX = -waleX
                            y0 = y0 + 2 * waleX
                        End If

                        renderWale(blck, thisWale, parentDS, waleZ, waleX, ang, layerName, P3.HydraulicWalers)
                    End If

                    Dim indentOfStrut As Double = 0
                    ' ending waler
                    ' draws out the associated wale beams
                    If Not (thisSupport.WaleBeamIndexEnd < 0) Then
                        Dim thisWale As WaleBeam = parentDS.thisSection.WaleBeams(thisSupport.WaleBeamIndexEnd)

                        Dim waleX = thisWale.x - thisSupport.X
                        Dim waleZ = thisWale.z - thisSupport.Z

                        ' The end wale is drawn only when the cut-off is zero or negative, that
                        ' is, when the strut is drawn to its far end.
                        If CutOffLength <= 0 Then
                            renderWale(blck, thisWale, parentDS, waleZ, waleX, ang, layerName, P3.HydraulicWalers)
                        End If
                        ' Shortens the net length by twice the end wale's distance from the far
                        ' end. indentOfStrut is half of the total shortening. For example, Lfree
                        ' 10 with wales at 0.3 and 9.7 gives 9.4, then 8.8, and an indent of 0.6,
                        ' which is taken off the cut-off passed to the beam.
                        strLengthNetOfWales = strLengthNetOfWales - 2 * (thisSupport.Lfree - waleX)

                        indentOfStrut = (thisSupport.Lfree - strLengthNetOfWales) / 2
                    End If

                    If thisSupport.StrutSectionType = 2 Then
                        ' A timber strut is drawn as a beam of the timber section's depth and width, the
                        ' temporary rectangular beam by which timber walers are outlined.
                        Dim TMBS = parentDS.arrayRefs.rTimberStruts(thisSupport.Index)
                        Dim encapST As New encapSteelBeam(New MOD_SteelBeams.SteelBeam With {.D = TMBS.D, .bf = TMBS.b, .Type = 2})
                        encapST.renderWithCuts(blck, parentDS, x0, y0, ang, strLengthNetOfWales, CutOffLength - indentOfStrut, layerName, 90, 90)
                    ElseIf Not (thisSupport.StrutSectionType = 0) Then
                        Dim HS = parentDS.arrayRefs.rHydraulicStruts(thisSupport.Index)
                        ' Horizontal struts get showConnectorNormal False and an angle of 0, so
                        ' their connectors are drawn as plate-box symbols and are not rotated.
                        renderHydraulics(blck, parentDS, New sVertexType(x0, y0, 0), HS, strLengthNetOfWales, False, 0, CutOffLength - indentOfStrut, layerName)
                    Else
                        Dim encapST As New encapSteelBeam(parentDS.arrayRefs.rStruts(thisSupport.Index).BM)
                        encapST.renderWithCuts(blck, parentDS, x0, y0, ang, strLengthNetOfWales, CutOffLength - indentOfStrut, layerName, 90, 90)
                    End If
                Case 2 'raker
                    Dim CutOffLength As Double
                    Try
                        ' Same cosine correction as for tiebacks, so a horizontal cut-off distance
                        ' becomes a length along the inclined raker.
                        CutOffLength = cutOffDist / Math.Abs(Math.Cos(Math.PI * thisSupport.Angle / 180))
                    Catch ex As Exception
                        CutOffLength = cutOffDist
                    End Try
                    ' The raker is drawn with its full Lfree; only a start wale is handled, and it
                    ' shifts the start point without shortening the length.
                    Dim strtLngth As Double = thisSupport.Lfree

                    Dim thisMnStrutLength As sVertexType = New sVertexType(0, 0, 0)

                    ' draws out the associated wale beams
                    If Not (thisSupport.WaleBeamIndex < 0) Then

                        ' The start wale offsets the raker by the wale section's BM D, converted
                        ' through convDXtoBig, along 90 minus the converted support angle. The
                        ' wale itself is drawn halfway along that offset.
                        Dim thisWale = parentDS.thisSection.WaleBeams(thisSupport.WaleBeamIndex)
                        Dim thisWaleSection As WaleSection = parentDS.arrayRefs.rWaleSections(thisWale.Index)
                        Dim waleyDest As Double = parentDS.convDXtoBig(thisWaleSection.BM.D)
                        thisMnStrutLength = New sVertexType(0, 0, 0).themA_deg(90 - parentDS.convertAngle(thisSupport.Angle), waleyDest)
                        renderWale(blck, thisWale, parentDS, thisMnStrutLength.x / 2, thisMnStrutLength.y / 2, 90 - parentDS.convertAngle(thisSupport.Angle), layerName, P3.HydraulicWalers)
                    End If

                    If thisSupport.StrutSectionType = 2 Then
                        Dim TMBS = parentDS.arrayRefs.rTimberStruts(thisSupport.Index)
                        Dim encapST As New encapSteelBeam(New MOD_SteelBeams.SteelBeam With {.D = TMBS.D, .bf = TMBS.b, .Type = 2})
                        ' Both beam ends are cut at Angle - 90, compared with 90 for horizontal
                        ' struts.
                        encapST.renderWithCuts(blck, parentDS, thisMnStrutLength.x, thisMnStrutLength.y, ang, strtLngth, CutOffLength, layerName, thisSupport.Angle - 90, thisSupport.Angle - 90)
                    ElseIf Not (thisSupport.StrutSectionType = 0) Then
                        Dim HS = parentDS.arrayRefs.rHydraulicStruts(thisSupport.Index)
                        ' Rakers pass showConnectorNormal True and the angle Angle - 90, so
                        ' renderHydraulics adds plate details and rotates the connectors.
                        renderHydraulics(blck, parentDS, thisMnStrutLength, HS, strtLngth, True, thisSupport.Angle - 90, CutOffLength, layerName)
                    Else
                        Dim encapST As New encapSteelBeam(parentDS.arrayRefs.rStruts(thisSupport.Index).BM)
                        encapST.renderWithCuts(blck, parentDS, thisMnStrutLength.x, thisMnStrutLength.y, ang, strtLngth, CutOffLength, layerName, thisSupport.Angle - 90, thisSupport.Angle - 90)
                    End If
                Case 3 'slab
                    Dim flagCutOff As Boolean
                    Dim slabLength As Double
                    ' The slab is cut only when the cut-off is positive and shorter than Lfree.
                    ' For example, Lfree 12 with a cut-off of 5 draws 5 units with a break mark,
                    ' while a cut-off of 15 or 0 draws all 12.
                    If cutOffDist > 0 And cutOffDist < thisSupport.Lfree Then
                        slabLength = cutOffDist
                        flagCutOff = True
                    Else
                        slabLength = thisSupport.Lfree
                        flagCutOff = False
                    End If

                    Dim startPoint As New sVertexType(x0, y0, 0)
                    Dim SL = parentDS.arrayRefs.rSlabs(thisSupport.Index)
                    Dim slabDepth = parentDS.convDXtoBig(SL.H)
                    ' The slab outline is centred on the local axis, half of the converted H value
                    ' above it and half below.
                    Dim topPoint As sVertexType = startPoint.themA_deg(ang + 90, slabDepth / 2)
                    Dim bottomPoint As sVertexType = startPoint.themA_deg(ang - 90, slabDepth / 2)
                    Dim endTopPoint As sVertexType = topPoint.themA_deg(ang, slabLength)
                    Dim endBottomPoint As sVertexType = bottomPoint.themA_deg(ang, slabLength)
                    Dim slabCsection As New sPolylineType(layerName, "ByLayer")
                    slabCsection.addVertex(topPoint)
                    If flagCutOff Then
                        ' The break notch is a third of the slab depth deep at top and bottom,
                        ' with tips at -30 and +150 degrees, the same zigzag pattern as the
                        ' tieback grout.
                        Dim triSize As Double = slabDepth / 3
                        Dim brkTopPoint As sVertexType = endTopPoint.themA_deg(ang - 90, triSize)
                        Dim brkTopPoint2 As sVertexType = brkTopPoint.themA_deg(ang - 30, triSize * 0.66)

                        Dim brkbottomPoint As sVertexType = endBottomPoint.themA_deg(ang + 90, triSize)
                        Dim brkBotPoint2 As sVertexType = brkbottomPoint.themA_deg(ang + 150, triSize * 0.66)
                        slabCsection.addVertex(endTopPoint)
                        slabCsection.addVertex(brkTopPoint)
                        slabCsection.addVertex(brkTopPoint2)

                        slabCsection.addVertex(brkBotPoint2)
                        slabCsection.addVertex(brkbottomPoint)
                        slabCsection.addVertex(endBottomPoint)
                    Else
                        slabCsection.addVertex(endTopPoint)
                        slabCsection.addVertex(endBottomPoint)
                    End If

                    ' Closing from the bottom start point back to the top start point finishes the
                    ' outline, with the break points in order along the far end.
                    slabCsection.addVertex(bottomPoint)
                    slabCsection.closed = True
                    blck.addPolyline(slabCsection)
                    Dim thishatch = New sHatchType(slabCsection)
                    With thishatch
                        .drawBoundary = True
                        .fillColor = "253"
                        .closed = True
                        blck.addHatch(thishatch)
                        If Not thisSupport.IsActive(indx) Then
                            .fillColor = "1" '' red as not active
                        End If
                    End With

                ' Fixed and spring supports add no geometry, so only the block reference is
                ' returned.
                Case 4
                Case 5

                Case 6
                    ' A wale support is drawn at the local origin; a missing WaleSupports entry
                    ' draws nothing.
                    Dim thisWale = WaleSupports(thisSupport.Index)
                    If Not (thisWale Is Nothing) Then
                        renderWaleSupport(blck, thisWale, parentDS, x0, y0, ang, layerName, P3.HydraulicWalers)
                    End If

            End Select
            ' The block reference is returned for every type, even when nothing was added to blck.
            render = BR
        End Function

        ''' <summary>
        ''' Sets the drawn free and fixed lengths for a cut-off, and returns their sum. With no cut,
        ''' or a cut-off of at least Lfix + Lfree, the full lengths come back and flagCutOff is
        ''' False. Otherwise the total equals the cut-off, and flagCutFree, plus flagCutFix in the
        ''' scaled case, tell render where to draw break marks.
        ''' </summary>
        Friend Function calcTiebackCutLength(ByVal cutOffDist As Double, ByRef Lfree As Double, ByRef Lfixed As Double, ByRef flagCutOff As Boolean, ByRef flagCutFree As Boolean, ByRef flagCutFix As Boolean) As Double

            flagCutFree = False
            flagCutFix = False
            Dim LTotal As Double = thisSupport.Lfix + thisSupport.Lfree

            ' Zero or negative cut-off values mean no cut, as do values at or beyond the total
            ' length.
            If cutOffDist > 0 And cutOffDist < LTotal Then
                ' If the fixed length is under 0.85 of the cut-off, the fixed length is kept and
                ' only the free length shrinks. For example, Lfree 10, Lfix 6 and a cut-off of 12
                ' give Lfixed 6 and Lfree 6.
                If thisSupport.Lfix < cutOffDist * 0.85 Then
                    Lfixed = thisSupport.Lfix
                    Lfree = cutOffDist - thisSupport.Lfix
                    flagCutFree = True
                Else
                    ' Otherwise both parts shrink in proportion. For example, a cut-off of 7 on 10
                    ' + 6 gives f = 0.4375, Lfixed 2.625 and Lfree 4.375, and both parts get break
                    ' marks.
                    Dim f As Double = cutOffDist / LTotal
                    Lfixed = thisSupport.Lfix * f
                    Lfree = thisSupport.Lfree * f
                    flagCutFree = True
                    flagCutFix = True
                End If
                flagCutOff = True
            Else
                Lfree = thisSupport.Lfree
                Lfixed = thisSupport.Lfix
                flagCutOff = False
            End If
            calcTiebackCutLength = Lfree + Lfixed

        End Function

        ''' <summary>
        ''' Draws a hydraulic strut along the local y axis from insPt. The order is: start
        ''' connector, the hydraulic unit as overlapping inner and outer tubes, left transitions,
        ''' the main section between the collar and end plates, right transitions placed back from
        ''' the far end, and the end connector unless cut. cutOffLength and netLength decide what is
        ''' drawn and where the far parts sit.
        ''' </summary>
        Friend Sub renderHydraulics(ByRef blck As classEntitiesCollection, ByRef parentDS As encapDesignSection, ByRef insPt As sVertexType, ByRef hydraulic As HydraulicStrut,
                                     netLength As Double, showConnectorNormal As Boolean, angle As Double, cutOffLength As Double, layername As String)

            ' can truncate this to length free of strut eye plates, angle should be based on the relative angle of the strut to the design section
            Dim flagCutFree As Boolean = False
            If netLength < thisSupport.Lfree Then flagCutFree = True

            Dim flagCutOff As Boolean
            Dim slabLength As Double

            ' A cut-off shorter than Lfree switches to cut mode. It also replaces the caller's
            ' angle with the support Angle, which changes the connector rotation below.
            If cutOffLength > 0 And cutOffLength < thisSupport.Lfree Then
                ' means that the region beyond is grayed out
                flagCutOff = True
                slabLength = cutOffLength
                angle = thisSupport.Angle
            Else
                flagCutOff = False
                slabLength = netLength

            End If

            Dim x0 = insPt.x
            Dim y0 = insPt.y

            ' Compute indent from eye plates (mid-point of their extents)
            Dim eyeEndIndentPerEnd As Double = (thisSupport.Lfree - netLength) / 2.0
            ' End position of usable portion of the strut in local coords (relative to insPt)
            Dim lastPt As sVertexType = insPt.themA_deg(0, slabLength - eyeEndIndentPerEnd)

            Dim Dstrut = parentDS.convDXtoBig(hydraulic.Dhydraulic)
            Dim DstrutInner = parentDS.convDXtoBig(hydraulic.DhydInner)
            ' Lengths such as LHydraulicUnit and Lconnect are used as stored, while diameters pass
            ' through convDXtoBig.
            Dim lengthMainstrut = hydraulic.LHydraulicUnit

            Dim LconnectorTotal = hydraulic.Lconnect
            ' The hydraulic unit starts half a connector length past y0 and runs for
            ' LHydraulicUnit.
            Dim startpoint As Double = y0 + LconnectorTotal / 2
            Dim endpoint As Double = startpoint + lengthMainstrut

            Dim Dplate As Double = 0.7

            Dim halfDia As Double = Dstrut / 2
            Dim conetoplength As Double = halfDia / 5
            Dim LconeBase As Double = LconnectorTotal * Dplate
            Dim startconeX2 As Double = x0 - 2 * conetoplength

            ' draw the begin connector
            Dim beginConnect As sSimpleBlock = renderConnectorBlock(insPt, parentDS, hydraulic.StartConnector, hydraulic.StartPlate, LconnectorTotal, showConnectorNormal, False, layername)

            ' For rakers, an extra flipped plate block is added. It carries a circle of radius
            ' Lconnect / 10 and is moved one connector length along y. The start connector is
            ' turned by angle - 90 for positive angles and angle + 90 otherwise; for example, 30
            ' gives -60 and -20 gives 70.
            If showConnectorNormal Then
                ' only the plate bit
                Dim plateBit As sSimpleBlock = renderConnectorBlock(insPt, parentDS, hydraulic.StartConnector, hydraulic.StartPlate, LconnectorTotal, showConnectorNormal, True, layername)

                plateBit.addEntity(New sCircleType(New sVertexType(0, -LconnectorTotal / 2, 0), LconnectorTotal / 10), False).layer = layername
                plateBit.moveAll(0, LconnectorTotal, 0)
                blck.addSimpleBlock(plateBit)
                '' end of render plate bits

                If angle > 0 Then
                    beginConnect.rotateAll(angle - 90)
                Else
                    beginConnect.rotateAll(angle + 90)
                End If

            End If


            blck.addSimpleBlock(beginConnect)

            Dim endConnect As sSimpleBlock
            ' draw the end connector
            If Not flagCutOff Then
                endConnect = renderConnectorBlock(New sVertexType(0, 0, 0), parentDS, hydraulic.EndConnector, hydraulic.EndPlate, LconnectorTotal, showConnectorNormal, True, layername)
                If showConnectorNormal Then
                    ' The raker end plate block is built at lastPt with a circle and then shifted
                    ' back one connector length along y, mirroring the start plate block.
                    Dim bottomStrutBit As sSimpleBlock = renderConnectorBlock(lastPt, parentDS, hydraulic.EndConnector, hydraulic.EndPlate, LconnectorTotal, showConnectorNormal, False, layername)
                    bottomStrutBit.addEntity(New sCircleType(New sVertexType(0, lastPt.y + LconnectorTotal / 2, 0), LconnectorTotal / 10), False).layer = layername
                    bottomStrutBit.moveAll(0, -LconnectorTotal, 0)
                    blck.addSimpleBlock(bottomStrutBit)

                    If angle > 0 Then
                        endConnect.rotateAll(angle - 90)
                    Else
                        endConnect.rotateAll(angle + 90)
                    End If

                End If
                endConnect.moveAll(lastPt.x, lastPt.y, lastPt.z)
                blck.addSimpleBlock(endConnect)
            End If

            Dim connBit As New sSimpleBlock(layername, "ByLayer")
            ' add inner & outer strut
            connBit.addRectangle(x0 - DstrutInner / 2, startpoint, DstrutInner, lengthMainstrut * 0.8, layername)
            connBit.addRectangle(x0 - Dstrut / 2, startpoint + lengthMainstrut * 0.2, Dstrut, lengthMainstrut * 0.8, layername)

            Dim startTransPt As Double = endpoint
            Dim combinedLTop As Double = 0
            ' Add transition bits first
            For Each ele In hydraulic.LeftTransitions
                With ele
                    renderTransition(connBit, parentDS, New sVertexType(x0, startTransPt, 0), ele, False, layername)

                    startTransPt = startTransPt + .L
                    combinedLTop = combinedLTop + .L
                End With
            Next

            ' StartBotTrans is where the collar plate and main section begin.
            Dim StartBotTrans As Double = startpoint + lengthMainstrut + combinedLTop

            Dim combinedLBot As Double = 0
            ' The right transitions are totalled first so they can be laid out backwards from the
            ' far end.
            For Each ele In hydraulic.RightTransitions
                With ele
                    combinedLBot = combinedLBot + .L
                End With
            Next

            ' The right transitions start at netLength, minus their total length, minus 1.5
            ' connector lengths, and are drawn from last to first, reversed. In cut mode, a
            ' transition that would pass y0 + cutOffLength is skipped and does not advance the
            ' position. For example, with net 10, connector 0.4 and lengths 0.5 and 0.7, they
            ' start at 8.2, and a cut-off of 8.5 skips both.
            Dim start2NodePt As Double = (y0 + netLength) - combinedLBot - LconnectorTotal * 1.5
            For iin = hydraulic.RightTransitions.Count - 1 To 0 Step -1
                Dim ele = hydraulic.RightTransitions(iin)
                ' skip this item
                If flagCutOff = False Or y0 + cutOffLength - start2NodePt - ele.L > 0 Then
                    renderTransition(connBit, parentDS, New sVertexType(x0, start2NodePt, 0), ele, True, layername)
                    start2NodePt = start2NodePt + ele.L

                End If

            Next

            ' Length left for the main section between the plates. For example, net 10, unit 2,
            ' connector 0.4, left 0.5 and right 1.2 give 10 - 2 - 0.8 - 0.5 - 1.2 = 5.5.
            Dim LenEndPlates = netLength - lengthMainstrut - 2 * LconnectorTotal - combinedLTop - combinedLBot
            Dim mainStrutSection As New encapSteelBeam(hydraulic.MainStrutSection.BM)
            Dim HydrStartStrutPlate = hydraulic.StartStrutPlate
            Dim HydrEndStrutPlate = hydraulic.EndStrutPlate
            Dim diaMainSection = parentDS.convDXtoBig(mainStrutSection.thisBeam.D)
            Dim diaStartPlate As Double = parentDS.convDXtoBig(HydrStartStrutPlate.LstTop)
            Dim diaEndPlate As Double = parentDS.convDXtoBig(HydrStartStrutPlate.LstBot)

            ' collager plate
            Dim cdp = parentDS.convDXtoBig(HydrStartStrutPlate.Dpl)
            Dim cdptop = parentDS.convDXtoBig(HydrStartStrutPlate.Dstiff1)
            Dim cptc = parentDS.convDXtoBig(HydrStartStrutPlate.Tplate)
            ' end eye plate
            Dim endLstTop = parentDS.convDXtoBig(HydrEndStrutPlate.LstTop)
            Dim endLstBot = parentDS.convDXtoBig(HydrEndStrutPlate.LstBot)
            Dim dpl = parentDS.convDXtoBig(HydrEndStrutPlate.Dpl)
            Dim pldt = parentDS.convDXtoBig(HydrEndStrutPlate.Dstiff1)
            Dim ptc = parentDS.convDXtoBig(HydrEndStrutPlate.Tplate)

            ' rlevel is the cut position measured from the start of the main section; -1 means
            ' uncut. A cut before the section becomes 0.5 so a stub still shows. A cut beyond the
            ' section length is reset to -1 and drawn in full. For example, a cut-off of 6 with
            ' StartBotTrans 3.7 gives 2.3.
            Dim rlevel As Double = -1.0
            If Not (cutOffLength <= 0) Then
                rlevel = (y0 + cutOffLength) - StartBotTrans
                ' assume that the strut plate is visible otherwise
                If rlevel < 0 Then rlevel = 0.5
            End If

            If rlevel > LenEndPlates Then rlevel = -1

            ' offsets
            Dim offset1StartPlate As Double = 0
            Dim offset1EndPlate As Double = 0
            'drawn collar plate
            If HydrStartStrutPlate.UsePlate Then
                connBit.addRectangle(x0 - cdp / 2, StartBotTrans, cdp, cptc, layername)
                If HydrStartStrutPlate.HasStiffeners Then
                    renderStiffeners(connBit, parentDS, New sVertexType(x0, StartBotTrans + cptc, 0), diaStartPlate, diaEndPlate, cdptop, cptc, LenEndPlates, diaMainSection, diaMainSection, layername)
                End If
                offset1StartPlate = cptc
                offset1EndPlate += cptc
            End If

            ' End plate
            If HydrEndStrutPlate.UsePlate And rlevel < 0 Then
                connBit.addRectangle(x0 - dpl / 2, StartBotTrans + LenEndPlates - ptc, dpl, ptc, layername)
                If HydrEndStrutPlate.HasStiffeners Then
                    renderStiffeners(connBit, parentDS, New sVertexType(x0, StartBotTrans + LenEndPlates - ptc, 0), -endLstTop, -endLstBot, pldt, ptc, -LenEndPlates, diaMainSection, diaMainSection, layername)
                End If
                offset1EndPlate += ptc
            End If

            Dim tclength As Double = 0
            ' A cut main section is drawn with its far end at Angle - 90; otherwise both ends are
            ' square at 90.
            If rlevel > 0 Then
                mainStrutSection.renderWithCutsSimple(connBit, parentDS, x0, StartBotTrans + offset1StartPlate, tclength, LenEndPlates - offset1EndPlate, rlevel, layername, 90, thisSupport.Angle - 90)
            Else
                mainStrutSection.renderWithCutsSimple(connBit, parentDS, x0, StartBotTrans + offset1StartPlate, tclength, LenEndPlates - offset1EndPlate, rlevel, layername, 90, 90)
            End If

            ' The whole tube, transition and plate assembly is shifted half a connector length
            ' along y before it joins the block.
            connBit.moveAll(0, LconnectorTotal / 2, 0)
            blck.addSimpleBlock(connBit)

        End Sub

        ''' <summary>
        ''' Draws one tapered transition of length L upward from insPt: a flange at each end, a
        ''' trapezoid from d1 to d2 between the flange faces, dashed inner lines inset by the
        ''' converted t, and optional stiffeners. reverse swaps the start and end sizes, so
        ''' right-hand transitions taper the opposite way along the strut.
        ''' </summary>
        Friend Sub renderTransition(ByRef blck As sSimpleBlock, ByRef parentDS As encapDesignSection, ByRef insPt As sVertexType, ByRef tr As StrutTransition, reverse As Boolean, layername As String)

            Dim x0 As Double = insPt.x
            Dim y0 As Double = insPt.y
            Dim d1 As Double
            Dim d2 As Double
            Dim w1 As Double
            Dim w2 As Double
            If Not reverse Then
                d1 = parentDS.convDXtoBig(tr.Dstart)
                d2 = parentDS.convDXtoBig(tr.Dend)
                w1 = parentDS.convDXtoBig(tr.ConnectionFlangeStart)
                w2 = parentDS.convDXtoBig(tr.ConnectionFlangeEnd)
            Else
                d2 = parentDS.convDXtoBig(tr.Dstart)
                d1 = parentDS.convDXtoBig(tr.Dend)
                w2 = parentDS.convDXtoBig(tr.ConnectionFlangeStart)
                w1 = parentDS.convDXtoBig(tr.ConnectionFlangeEnd)
            End If


            Dim length As Double = tr.L
            Dim strokeThickness As Double = parentDS.convDXtoBig(tr.t)
            Dim flangeThickness As Double = parentDS.convDXtoBig(tr.tFlanges)

            '' base flanges
            blck.addRectangle(x0 - w2 / 2, y0 + length, w2, -flangeThickness, layername)
            blck.addRectangle(x0 - w1 / 2, y0, w1, flangeThickness, layername)

            Dim topLeft As sVertexType = New sVertexType(x0 - d1 / 2, y0 + flangeThickness, 0)
            Dim topRight As sVertexType = New sVertexType(x0 + d1 / 2, y0 + flangeThickness, 0)
            Dim bottomLeft As sVertexType = New sVertexType(x0 - d2 / 2, y0 + length - flangeThickness, 0)
            Dim bottomRight As sVertexType = New sVertexType(x0 + d2 / 2, y0 + length - flangeThickness, 0)

            Dim strutCrossSection As New sPolylineType(layername, "ByLayer")
            strutCrossSection.addVertex(topLeft)
            strutCrossSection.addVertex(bottomLeft)
            strutCrossSection.addVertex(bottomRight)
            strutCrossSection.addVertex(topRight)
            strutCrossSection.closed = True

            Dim topLeft2 As sVertexType = New sVertexType(topLeft.x + strokeThickness, topLeft.y, 0)
            Dim topRight2 As sVertexType = New sVertexType(topRight.x - strokeThickness, topRight.y, 0)
            Dim bottomLeft2 As sVertexType = New sVertexType(bottomLeft.x + strokeThickness, bottomLeft.y, 0)
            Dim bottomRight2 As sVertexType = New sVertexType(bottomRight.x - strokeThickness, bottomRight.y, 0)

            Dim strokeLine As New slineType(topLeft2, bottomLeft2, layername, "ByLayer") With {.lineType = "Dash"}
            Dim strokeLine2 As New slineType(topRight2, bottomRight2, layername, "ByLayer") With {.lineType = "Dash"}

            blck.addEntity(strokeLine, False)
            blck.addEntity(strokeLine2, False)

            ' for circular strut cross section
            If tr.ShapeType = 1 Then
                Dim Aangle() As Integer = {15, 20, 35, 50, 75}
                For Each itn In Aangle
                    Dim X = Math.Cos(Math.PI * itn / 200)

                    Dim chordpt As sVertexType = New sVertexType(x0 - X * d1 / 2, y0 + flangeThickness, 0)
                    Dim chordptEnd As sVertexType = New sVertexType(x0 - X * d2 / 2, y0 + length - flangeThickness, 0)
                    Dim chordpt2 As sVertexType = New sVertexType(x0 + X * d1 / 2, y0 + flangeThickness, 0)
                    Dim chordptEnd2 As sVertexType = New sVertexType(x0 + X * d2 / 2, y0 + length - flangeThickness, 0)

                    blck.addEntity(New slineType(chordpt, chordptEnd, "0", "ByLayer"), False).layer = layername
                    blck.addEntity(New slineType(chordpt2, chordptEnd2, "0", "ByLayer"), False).layer = layername
                Next

            End If

            '' draw stiffeners here

            Dim Lstiff1 = parentDS.convDXtoBig(tr.Lstiff1)
            Dim Lstiff2 = parentDS.convDXtoBig(tr.Lstiff2)
            Dim Dstiff1 = parentDS.convDXtoBig(tr.Dstiff1)
            Dim Dstiff2 = parentDS.convDXtoBig(tr.Dstiff2)
            Dim Tstiff = parentDS.convDXtoBig(tr.Tstiff)

            ' determine the actual length of the trapezoid
            Dim lengthTrapezoid As Double = length
            If tr.HasStiffenersStart Then lengthTrapezoid -= flangeThickness
            If tr.HasStiffenersEnd Then lengthTrapezoid -= flangeThickness

            If tr.HasStiffenersStart Then
                Dim nextStart As Double = y0 + flangeThickness
                ' Start stiffeners rise from just inside the start flange and use half of Lstiff1
                ' for each of their two parts.
                renderStiffeners(blck, parentDS, New sVertexType(x0, nextStart, 0), Lstiff1 / 2, Lstiff1 / 2, Dstiff1, Tstiff, lengthTrapezoid, d1, d2, layername)
            End If

            If tr.HasStiffenersEnd Then
                ' End stiffeners start just inside the far flange and use negated lengths, with d2
                ' and d1 swapped, so they extend back down toward the start.
                Dim nextStart As Double = y0 + lengthTrapezoid + flangeThickness
                renderStiffeners(blck, parentDS, New sVertexType(x0, nextStart, 0), -Lstiff2 / 2, -Lstiff2 / 2, Dstiff2, Tstiff, -lengthTrapezoid, d2, d1, layername)
            End If

            '' draw the transition out
            blck.addEntity(strutCrossSection, False)
        End Sub

        ''' <summary>
        ''' Draws two stiffener plates, Tstiff thick, at one-eighth of d1 either side of the centre,
        ''' each Lstiff1 + Lstiff2 long with a cross line at Lstiff1. It also draws two side
        ''' gussets, Dstiff wide, just outside the d1 outline. Negative lengths from callers make
        ''' the whole set extend downward from insPt.
        ''' </summary>
        Friend Sub renderStiffeners(ByRef blck As sSimpleBlock, ByRef parentDS As encapDesignSection, ByRef insPt As sVertexType, Lstiff1 As Double, Lstiff2 As Double,
                                    Dstiff As Double, Tstiff As Double, Lbetween As Double, d1 As Double, d2 As Double, layerName As String)
            Dim started = insPt.y
            Dim startXLocation = insPt.x
            Dim lstiff = Lstiff1 + Lstiff2

            For ist = 0 To 1
                Dim xloc = startXLocation - d1 / 8 + (ist) * (d1 / 4)

                blck.addRectangle(xloc - Tstiff / 2, started, Tstiff, lstiff, layerName)
                blck.addEntity(New slineType(xloc - Tstiff / 2, started + Lstiff1, xloc + Tstiff / 2, started + Lstiff1, "0", "ByLayer"), False).layer = layerName
            Next


            ' dangle is how much the diameter changes over the stiffener length, so each gusset's
            ' far corner follows the taper. For example, lstiff 0.2, d1 0.5, d2 0.3 and Lbetween 1
            ' give -0.04, which moves each corner inward by 0.02.
            Dim dangle As Double = lstiff * (d2 - d1) / Lbetween
            Dim stiffCorner As sVertexType = New sVertexType(startXLocation - d1 / 2, started, 0)
            Dim stiffTopCorner As sVertexType = New sVertexType(startXLocation - d1 / 2 - Dstiff, started, 0)
            Dim stiffTopCorner2 As sVertexType = New sVertexType(startXLocation - d1 / 2 - Dstiff, started + Lstiff1, 0)
            Dim stiffBoltCorner As sVertexType = New sVertexType(startXLocation - d1 / 2 - dangle / 2, started + lstiff, 0)

            Dim leftStiff As New sPolylineType(layerName, "ByLayer")
            leftStiff.addVertex(stiffCorner)
            leftStiff.addVertex(stiffTopCorner)
            leftStiff.addVertex(stiffTopCorner2)
            leftStiff.addVertex(stiffBoltCorner)
            leftStiff.closed = True
            blck.addEntity(leftStiff, False)

            Dim stiffCorner2 As sVertexType = New sVertexType(startXLocation + d1 / 2, started, 0)
            Dim stiffTopCorner22 As sVertexType = New sVertexType(startXLocation + d1 / 2 + Dstiff, started, 0)
            Dim stiffTopCorner22_2 As sVertexType = New sVertexType(startXLocation + d1 / 2 + Dstiff, started + Lstiff1, 0)
            Dim stiffBoltCorner22 As sVertexType = New sVertexType(startXLocation + d1 / 2 + dangle / 2, started + lstiff, 0)

            Dim rightStiff As New sPolylineType(layerName, "ByLayer")
            rightStiff.addVertex(stiffCorner2)
            rightStiff.addVertex(stiffTopCorner22)
            rightStiff.addVertex(stiffTopCorner22_2)
            rightStiff.addVertex(stiffBoltCorner22)
            rightStiff.closed = True
            blck.addEntity(rightStiff, False)

        End Sub

        ''' <summary>
        ''' Builds a connector around the local origin, extending along +y, then optionally turns it
        ''' 180 degrees and moves it to insPt. renderNormal draws an extruded plate and a tapered
        ''' outline; otherwise plate-box symbols are drawn. Both forms use 0.7 of Lconnect as the
        ''' base length, for example 0.35 when Lconnect is 0.5.
        ''' </summary>
        Friend Function renderConnectorBlock(ByRef insPt As sVertexType, ByRef parentDS As encapDesignSection, ByRef connector As StrutConnection, ByRef plate As StrutPlateStiffenerConnection, Lconnect As Double, renderNormal As Boolean, renderInside As Boolean, layername As String) As sSimpleBlock

            Dim startX As Double = 0
            Dim startY As Double = 0
            Dim insPt3d As New sVertexType(0, 0, 0)

            Dim Dplate As Double = 0.7
            Dim Dconnect = parentDS.convDXtoBig(connector.D)
            Dim Bconnect = parentDS.convDXtoBig(connector.B)
            Dim Dpl = parentDS.convDXtoBig(plate.Dpl)
            Dim Tpl = parentDS.convDXtoBig(plate.Tplate)
            Dim dia As Double = Lconnect * 0.1
            Dim LconeBaseLength As Double = Lconnect * Dplate ' input property *0.7

            Dim connectorBlock As New sSimpleBlock(layername, "ByLayer")

            If renderNormal Then
                ' The plate is a line Dpl long across the axis, extruded by Tpl. The six-point
                ' outline keeps the full Dconnect width from Tpl up to 0.7 of the base length,
                ' then narrows to half that width at the base length.
                Dim longAxis As sVertexType = insPt3d.themA_deg(90, Dpl / 2)
                Dim longAxis2 As sVertexType = insPt3d.themA_deg(-90, Dpl / 2)
                Dim connectorPltLine As slineType = New slineType(longAxis, longAxis2, layername, "ByLayer")
                Dim thepl As sPolylineType = connectorPltLine.extrude(Tpl, False, False)
                connectorBlock.addEntity(thepl)

                Dim connectorCone As New sPolylineType(layername, "ByLayer")
                connectorCone.addVertex(New sVertexType(Dconnect / 2, Tpl, 0))
                connectorCone.addVertex(New sVertexType(Dconnect / 2, LconeBaseLength * 0.7, 0))
                connectorCone.addVertex(New sVertexType(Dconnect / 4, LconeBaseLength, 0))
                connectorCone.addVertex(New sVertexType(-Dconnect / 4, LconeBaseLength, 0))
                connectorCone.addVertex(New sVertexType(-Dconnect / 2, LconeBaseLength * 0.7, 0))
                connectorCone.addVertex(New sVertexType(-Dconnect / 2, Tpl, 0))
                connectorCone.closed = True
                connectorBlock.addEntity(connectorCone)

            Else
                'render the connector box symbols
                Dim stCons = connector.Npl_Start
                Dim centreCons = connector.Npl_Strut

                Dim conThick = dia
                ' tstart centres the Npl_Start plates, which are one tenth of Lconnect thick and
                ' spaced twice their thickness apart. For example, 3 plates of 0.05 are centred at
                ' -0.1, 0 and 0.1. The Npl_Strut plates are shifted half a thickness so they sit
                ' in the gaps.
                Dim tstart As Double = -((2 * stCons - 1) / 2) * (conThick) + (conThick / 2)
                ' add the enclosing plate
                connectorBlock.addRectangle(startX - Dpl / 2, startY, Dpl, Tpl, layername)

                For i = 0 To stCons - 1
                    ' Start plates run from the top of the enclosing plate to the base length. The
                    ' strut-side plates end at Lconnect, so the two sets overlap between 0.3 and
                    ' 0.7 of Lconnect.
                    connectorBlock.addRectangle(tstart - conThick / 2 + i * 2 * conThick, startY + Tpl, conThick, LconeBaseLength - Tpl, layername)
                Next

                For ii = 0 To centreCons - 1
                    connectorBlock.addRectangle((tstart + conThick / 2) + ii * 2 * conThick, startY + Lconnect - LconeBaseLength, conThick, LconeBaseLength, layername)
                Next
            End If

            ' Rotation happens before the move, so the flipped connector still ends up at insPt.
            If renderInside Then connectorBlock.rotateAll(180)

            connectorBlock.moveAll(insPt.x, insPt.y, insPt.z)

            renderConnectorBlock = connectorBlock

        End Function

        ''' <summary>
        ''' Draws a wale at (startX, startZ) inside a support's block. WalerSectionType picks the
        ''' data: 1 uses the HydraulicWalers entry at the wale Index, 0 uses the wale section array,
        ''' and 2 only sets SectionType 2, which draws nothing. The resulting SectionType then
        ''' selects a steel beam layout (0) or a hatched concrete rectangle (1).
        ''' </summary>
        Friend Sub renderWale(ByRef blck As classEntitiesCollection, ByRef thisWale As WaleBeam, ByRef parentDS As encapDesignSection, startX As Double, startZ As Double, rotation As Double, layerName As String, ByRef HydraulicWalers As List(Of HydraulicWale))

            Dim thisWaleSection As WaleSection
            Dim encapBeam As encapSteelBeam
            Dim nbeams As Integer
            Dim IsChannel As Boolean

            Dim SL As ConcreteSection
            Dim SectionType As Integer
            Dim cclear As Double

            Select Case thisWale.WalerSectionType
                Case 1
                    ' uses hydraulic walers. 
                    If thisSupport.Type = 6 Then
                        thisWaleSection = parentDS.arrayRefs.rWaleSections(thisWale.Index)
                        encapBeam = New encapSteelBeam(thisWaleSection.BM)
                    Else
                        encapBeam = New encapSteelBeam(HydraulicWalers(thisWale.Index).MainSection)
                    End If


                    If HydraulicWalers(thisWale.Index).MainSection.Type = TBeamType.Channel Then
                        IsChannel = True
                    End If
                    nbeams = 1
                    If HydraulicWalers(thisWale.Index).UseMultipleBeams Then
                        nbeams = HydraulicWalers(thisWale.Index).nBeams
                    End If

                    SectionType = 0
                    cclear = HydraulicWalers(thisWale.Index).Cclear

                Case 0
                    'Uses normal walers
                    thisWaleSection = parentDS.arrayRefs.rWaleSections(thisWale.Index)
                    encapBeam = New encapSteelBeam(thisWaleSection.BM)
                    If thisWaleSection.UseMultipleBeams Then
                        nbeams = thisWaleSection.nBeams
                    Else
                        nbeams = 1
                    End If
                    IsChannel = thisWaleSection.IsChannel
                    SL = thisWaleSection.SL
                    SectionType = thisWaleSection.Type
                    cclear = parentDS.convDXtoBig(thisWaleSection.Cclear)
                Case 2
                    ' concrete walers - not fully implemented
                    SectionType = 2
            End Select

            Select Case SectionType
                Case 0
                    ' bf is the spacing between beam centres: flange width plus clearance. For
                    ' channels, half a flange width is subtracted per step, and the second beam of
                    ' each pair is turned 180 degrees so each pair of channels faces opposite
                    ' ways.
                    Dim bf = parentDS.convDXtoBig(encapBeam.thisBeam.bf) + cclear
                    Dim rotation1 As Double = rotation
                    Dim bfChannel As Object = 0
                    If IsChannel Then
                        bfChannel = parentDS.convDXtoBig(encapBeam.thisBeam.bf / 2)
                        rotation1 = rotation + 180
                    End If

                    ' Beams are placed in pairs at equal offsets on each side of the start point.
                    ' For example, 4 beams with bf 0.3 sit at 0.15 and 0.45 on each side.
                    If nbeams Mod 2 = 0 Then
                        ' no centreline beam - even number of beams
                        For Linelength As Integer = 0 To nbeams - 2 Step 2
                            Dim LinearOffset As Double = bf / 2 + (bf * Linelength / 2) - (bfChannel * Linelength) / 2
                            Dim rotationPtA As sVertexType = New sVertexType(startX, startZ, 0).themA_deg(rotation + 90, -LinearOffset)
                            Dim rotationPtB As sVertexType = New sVertexType(startX, startZ, 0).themA_deg(rotation - 90, -LinearOffset)
                            encapBeam.renderSection(blck, parentDS, rotationPtA.x, rotationPtA.y, rotation, layerName)
                            encapBeam.renderSection(blck, parentDS, rotationPtB.x, rotationPtB.y, rotation1, layerName)
                        Next

                    Else
                        ' An odd count puts one beam on the start point and pairs at bf / 2 + bf *
                        ' i / 2 for i = 1, 3 and so on. For example, 3 beams with bf 0.3 sit at 0
                        ' and 0.3 on each side, and a single beam skips the loop.
                        encapBeam.renderSection(blck, parentDS, startX, startZ, rotation, layerName)
                        ' there is a central walerbeam
                        For beamIndex = 1 To nbeams - 2 Step 2
                            Dim LinearOffset As Double = bf / 2 + (bf * beamIndex / 2)
                            Dim rotationPtA As sVertexType = New sVertexType(startX, startZ, 0).themA_deg(rotation + 90, -LinearOffset)
                            Dim rotationPtB As sVertexType = New sVertexType(startX, startZ, 0).themA_deg(rotation - 90, -LinearOffset)
                            encapBeam.renderSection(blck, parentDS, rotationPtA.x, rotationPtA.y, rotation, layerName)
                            encapBeam.renderSection(blck, parentDS, rotationPtB.x, rotationPtB.y, rotation1, layerName)
                        Next
                    End If
                Case 1
                    ' concrete section
                    Dim secD = parentDS.convDXtoBig(SL.H)
                    Dim secB = parentDS.convDXtoBig(SL.Bf)
                    Dim startPt As sVertexType = New sVertexType(startX, startZ, 0)
                    Dim midPt As sVertexType = startPt.themA_deg(rotation, secD / 2)
                    Dim midPtBott As sVertexType = midPt.themA_deg(rotation - 90, secB / 2)
                    Dim midPtTop As sVertexType = midPt.themA_deg(rotation + 90, secB / 2)

                    Dim aa = New sHatchType(layerName, "ByLayer")
                    aa.addVertex(midPtTop)
                    aa.addVertex(midPtTop.themA_deg(rotation + 180, secD))
                    aa.addVertex(midPtBott.themA_deg(rotation + 180, secD))
                    aa.addVertex(midPtBott)

                    With aa
                        .drawBoundary = True
                        .fillColor = "253"
                        .closed = True
                        .fixedScale = True
                        .pattern = "AR-CONC"
                        .isSolid = False
                        .textureScale = 1
                        blck.addHatch(aa)
                        ' red if not active
                        If Not (layerName = parentDS.layerName_SupportActive OrElse layerName = parentDS.layerName_JustActive) Then
                            .fillColor = "1"
                        End If
                    End With

                Case 2
                    ' CONCRETE SUPPORTED WALE

            End Select

        End Sub

        ''' <summary>
        ''' Draws a Type 6 wale support with the same beam-pair and concrete layouts as renderWale.
        ''' Here the UseHydraulicWalers flag and SectionIndex choose between a HydraulicWalers entry
        ''' and a wale section, and there is no separate concrete-waler branch.
        ''' </summary>
        Friend Sub renderWaleSupport(ByRef blck As classEntitiesCollection, ByRef thisWale As WaleSupport, ByRef parentDS As encapDesignSection, startX As Double, startZ As Double, rotation As Double, layerName As String, ByRef HydraulicWalers As List(Of HydraulicWale))

            Dim thisWaleSection As WaleSection
            Dim encapBeam As encapSteelBeam
            Dim nbeams As Integer
            Dim IsChannel As Boolean

            Dim SL As ConcreteSection
            Dim SectionType As Integer
            Dim cclear As Double
            ' Hydraulic walers supply the main section, channel flag, beam count and clearance,
            ' and always use the steel layout (SectionType 0).
            If thisWale.UseHydraulicWalers Then
                encapBeam = New encapSteelBeam(HydraulicWalers(thisWale.SectionIndex).MainSection)
                If HydraulicWalers(thisWale.SectionIndex).MainSection.Type = TBeamType.Channel Then
                    IsChannel = True
                End If
                nbeams = 1
                If HydraulicWalers(thisWale.SectionIndex).UseMultipleBeams Then
                    nbeams = HydraulicWalers(thisWale.SectionIndex).nBeams
                End If
                SectionType = 0
                cclear = HydraulicWalers(thisWale.SectionIndex).Cclear
            Else
                ' Normal sections supply their own Type, so a concrete wale section (Type 1) goes
                ' to the hatched rectangle below.
                thisWaleSection = parentDS.arrayRefs.rWaleSections(thisWale.SectionIndex)
                encapBeam = New encapSteelBeam(thisWaleSection.BM)
                If thisWaleSection.UseMultipleBeams Then
                    nbeams = thisWaleSection.nBeams
                Else
                    nbeams = 1
                End If
                IsChannel = thisWaleSection.IsChannel
                SL = thisWaleSection.SL
                SectionType = thisWaleSection.Type
                cclear = parentDS.convDXtoBig(thisWaleSection.Cclear)
            End If

            Select Case SectionType
                Case 0
                    ' Same spacing rule as in renderWale. For example, an odd count of 5 with bf
                    ' 0.2 places beams at 0, at 0.2 and at 0.4 on each side.
                    Dim bf = parentDS.convDXtoBig(encapBeam.thisBeam.bf) + cclear
                    Dim rotation1 As Double = rotation
                    Dim bfChannel As Object = 0
                    If IsChannel Then
                        bfChannel = parentDS.convDXtoBig(encapBeam.thisBeam.bf / 2)
                        rotation1 = rotation + 180
                    End If

                    ' An even count leaves the start point empty and places beams in pairs, each
                    ' pair farther out by one bf step.
                    If nbeams Mod 2 = 0 Then
                        ' no centreline beam - even number of beams
                        For Linelength As Integer = 0 To nbeams - 2 Step 2
                            Dim LinearOffset As Double = bf / 2 + (bf * Linelength / 2) - (bfChannel * Linelength) / 2
                            Dim rotationPtA As sVertexType = New sVertexType(startX, startZ, 0).themA_deg(rotation + 90, -LinearOffset)
                            Dim rotationPtB As sVertexType = New sVertexType(startX, startZ, 0).themA_deg(rotation - 90, -LinearOffset)
                            encapBeam.renderSection(blck, parentDS, rotationPtA.x, rotationPtA.y, rotation, layerName)
                            encapBeam.renderSection(blck, parentDS, rotationPtB.x, rotationPtB.y, rotation1, layerName)
                        Next

                    Else
                        encapBeam.renderSection(blck, parentDS, startX, startZ, rotation, layerName)
                        ' there is a central walerbeam
                        For beamIndex = 1 To nbeams - 2 Step 2
                            Dim LinearOffset As Double = bf / 2 + (bf * beamIndex / 2)
                            Dim rotationPtA As sVertexType = New sVertexType(startX, startZ, 0).themA_deg(rotation + 90, -LinearOffset)
                            Dim rotationPtB As sVertexType = New sVertexType(startX, startZ, 0).themA_deg(rotation - 90, -LinearOffset)
                            encapBeam.renderSection(blck, parentDS, rotationPtA.x, rotationPtA.y, rotation, layerName)
                            encapBeam.renderSection(blck, parentDS, rotationPtB.x, rotationPtB.y, rotation1, layerName)
                        Next
                    End If
                Case 1
                    ' concrete section
                    Dim secD = parentDS.convDXtoBig(SL.H)
                    Dim secB = parentDS.convDXtoBig(SL.Bf)
                    Dim startPt As sVertexType = New sVertexType(startX, startZ, 0)
                    Dim midPt As sVertexType = startPt.themA_deg(rotation, secD / 2)
                    Dim midPtBott As sVertexType = midPt.themA_deg(rotation - 90, secB / 2)
                    Dim midPtTop As sVertexType = midPt.themA_deg(rotation + 90, secB / 2)

                    Dim aa = New sHatchType(layerName, "ByLayer")
                    aa.addVertex(midPtTop)
                    aa.addVertex(midPtTop.themA_deg(rotation + 180, secD))
                    aa.addVertex(midPtBott.themA_deg(rotation + 180, secD))
                    aa.addVertex(midPtBott)

                    With aa
                        .drawBoundary = True
                        .fillColor = "253"
                        .closed = True
                        .fixedScale = True
                        .pattern = "AR-CONC"
                        .isSolid = False
                        .textureScale = 1
                        blck.addHatch(aa)
                        ' red if not active
                        If Not (layerName = parentDS.layerName_SupportActive OrElse layerName = parentDS.layerName_JustActive) Then
                            .fillColor = "1"
                        End If
                    End With

                Case 2
                    ' CONCRETE SUPPORTED WALE

            End Select

        End Sub

    End Class


End Namespace
