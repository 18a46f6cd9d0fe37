' Draws one design section of walls, soil and supports into CAD entity collections for a given
' construction stage. The section's geometry includes soil surfaces, a ground hatch, water levels,
' a boring column, walls and wall elements, supports, dimensions and elevation markers. A caller
' builds the object from a DesignSection and the shared global arrays, then calls render,
' renderProfile, renderPressuresView or renderTopView; each view calls the lower-level render
' methods in a fixed order. renderSurface runs first in the three section views because its
' polyline list feeds walls, water levels and elevations. Output goes to prj.entities directly or
' through named block definitions.
Imports DEEPEX2014.CalnotoCad
Namespace DEEPEX2014.CalnotoCad
''' <summary> Houses the graphic representation of a DesignSection.
''' Renders an interactive (GDI drawing) isntance of the DesignSection </summary>
Friend Class encapDesignSection
    ''' <summary>
    ''' Shared lookup arrays (wall sections, soils, borings, form state) read by index when
    ''' encapWall objects, the boring column and the ground hatch are built.
    ''' </summary>
    Friend arrayRefs As globalArrayReferenceClass
    ''' <summary>
    ''' Source section for all geometry: Staging and MyWall give wall positions, Stages and StagesR
    ''' give surfaces per stage, and Supports and WallElements give the items drawn on top.
    ''' </summary>
    Friend thisSection As DesignSection
    ''' <summary>
    ''' Written only by setCurrentStageIndex; the render methods take the stage index as a parameter
    ''' instead of reading this field.
    ''' </summary>
    Friend currentStageIndex As Integer
    ''' <summary>
    ''' One encapSupport per Support, in the section's order; renderSupports names each support
    ''' block by its position in this list, so the order must stay stable between stages.
    ''' </summary>
    Friend supportsList As New List(Of encapSupport)
    ''' <summary>
    ''' Bottom elevation of the drawing: floor of the soil hatch, base of the last boring layer and
    ''' lower end of the elevation axis; the constructor replaces the default with
    ''' ProjectInfo.Bottom.
    ''' </summary>
    Dim baseY As Double = -80
    Dim baseRadius As Double = 0.3

    ''' <summary>
    ''' Output layer names used by every view; renaming one changes the layer of everything drawn
    ''' with it, including support block layers and marker blocks.
    ''' </summary>
    Friend layerName_Walls As String = "WALL"
    Friend layerName_Surfaces As String = "SURFACES"
    Friend layerName_Surface_circles As String = "SURFACE_CIRCLES"
    Friend layerName_Ground As String = "SOIL"
    Friend layerName_SupportActive As String = "SUPPORT_ACTIVE"
    ''' <summary>
    ''' Layer given to a support block on the stage where the support first becomes active, when
    ''' flagRenderJustActivated is set.
    ''' </summary>
    Friend layerName_JustActive As String = "SUPPORT_ACTIVATED"
    Friend layerName_SupportInactive As String = "SUPPORT_INACTIVE"
    Friend layerName_Dimensions As String = "DIMENSIONS"
    Friend layerName_Reactions As String = "SUPPORT_REACTIONS"
    Friend layerName_Water As String = "WATER"

    'Element style code in Class_Elements for water levels
    Friend Const ELEVMARKERSTYLE_WATER_TEXTRIGHT As Integer = 0
    ''' <summary>
    ''' Each style code selects, in renderElevationMarker, the side of the text, whether the
    ''' triangle is drawn, and whether it is filled with the ground symbol; the *_TEXTLEFT styles
    ''' place the text left of the point.
    ''' </summary>
    Friend Const ELEVMARKERSTYLE_WATER_TEXTLEFT As Integer = 1
    'Element style code in Class_Elements
    Friend Const ELEVMARKERSTYLE_SIMPLE_TEXTRIGHT As Integer = 2
    Friend Const ELEVMARKERSTYLE_SIMPLE_TEXTLEFT As Integer = 3


    'Element style code in Class_Elements
    Friend Const ELEVMARKERSTYLE_NOTRIANGLE_TEXTRIGHT As Integer = 4
    Friend Const ELEVMARKERSTYLE_NOTRIANGLE_TEXTLEFT As Integer = 5

    ''' <summary> Initializes new instance. Uses arrays from main class. </summary>
    Public Sub New(ByRef ds As DesignSection, ByRef paramArrays As globalArrayReferenceClass)
        ' The section and array holder are stored before initSupportsList runs; the support list
        ' is built only when the section has a supports list, so a section without one renders no
        ' supports.
        thisSection = ds
        arrayRefs = paramArrays
        If thisSection.Supports IsNot Nothing Then
            initSupportsList(ds.Supports)
        End If
        ' Set after the supports so the bottom elevation always comes from the project info rather
        ' than the -80 default.
        baseY = ds.ProjectInfo.Bottom
    End Sub

    ''' <summary> Initializes index of supports. </summary>
    Friend Sub initSupportsList(ByRef supportArray As List(Of Support))
        ' The counter is incremented but not read; list position alone links each encapSupport to
        ' its Support.
        Dim i As Integer = 0

        ' An empty list leaves supportsList unchanged; calling this again on a filled instance
        ' appends duplicates, because the list is never cleared here.
        If supportArray.Count = 0 Then
            Exit Sub
        End If

        For Each sup As Support In supportArray
            supportsList.Add(New encapSupport(sup))
            i += 1
        Next
    End Sub

    ''' <summary> converts DeepEx rotation angle values to what equivalent
    ''' 'support' rotation angle values. </summary>
    Friend Function convertAngle(ByVal ang As Double) As Double
        ' Mirrors and shifts the angle: for example 30 becomes -90 - 30 = -120, and -90 becomes 0.
        convertAngle = -90 - ang
    End Function

    ''' <summary> Gets parent directory of current project=DEEPEX form settings </summary>
    Friend Function getParentDirectory() As String
        ' Reads the parent directory from the shared form state held in arrayRefs.
        getParentDirectory = arrayRefs.rDrState.ParentDir
    End Function

    ''' <summary> Render a full 'section of project' to ModeSpace </summary>
    Friend Sub render(ByVal prj As classProject, ByVal indx As Integer, ByRef P3 As Project3D_Deep)
        'Get surfaces and extremes=================================
        Dim allSurfs As List(Of sPolylineType) = renderSurface(prj, indx)
        ' Text height from the settings scales every offset in this view: axis distance, marker
        ' size and dimension spacing.
        Dim txtSize As Double = prj.settings.baseTxtHt
        ' Water lines are drawn from the surface list before any cut-off, so they span the full
        ' surface widths.
        renderWaterLevels(prj.entities, allSurfs, indx, txtSize)
        ' Left extreme is the first vertex of the first surface and right extreme the last vertex
        ' of the last surface; the axes and the boring column are placed relative to these two
        ' points.
        Dim lastLeftVert As sVertexType = allSurfs(0).vertex(0)
        Dim lastRightVert As sVertexType = allSurfs(allSurfs.Count - 1).vertex(allSurfs(allSurfs.Count - 1).vertex.Count - 1)
        '==========================================================

        'Render ground============================================
        If prj.settings.flagRenderSoil Then renderGround(prj.entities, indx)

        'Render Elevation AXES====================================
        If prj.settings.settingsShowElevationAxes Then
            ' Axes sit 10 text heights outside the surface extremes, style 0 on the left with
            ' labels outward and style 1 on the right; for txtSize 0.5 they are 5 units beyond the
            ' outermost surface points.
            renderElevationAxis(prj.entities, New sVertexType(lastLeftVert.x - (10 * txtSize), 0, 0),
                                txtSize, layerName_Dimensions, 0)
            renderElevationAxis(prj.entities, New sVertexType(lastRightVert.x + (10 * txtSize), 0, 0),
                                txtSize, layerName_Dimensions, 1)
        End If

        'Render boring============================================
        If prj.settings.settingRenderBoring Then renderBoring(prj.entities, lastLeftVert, txtSize, indx)

        Dim depth As Double = txtSize * 1.6

        'Render walls=============================================
        renderWalls(prj, indx, allSurfs, 2, False, P3)

        'Render Walls elements==================================
        renderWallElements(prj, indx)
        Dim RwallX As Double
        'Render Supports=========================================
        Dim LwallX As Double = thisSection.Staging(0).MyWall.X + thisSection.Staging(0).MyWall.W
        ' LwallX is the inner face of the left wall (X plus width) and RwallX the near face of the
        ' right wall; RwallX stays 0 when there is no right wall.
        If thisSection.UseRightWall Then RwallX = thisSection.Staging(1).MyWall.X
        ' A cut-off of -1 means no trimming: inside the support and dimension code a non-positive
        ' cut length keeps full tieback lengths.
        renderSupports(prj, indx, -1, LwallX, RwallX, P3)

        'Render dimensions of bottom walls
        If prj.settings.flagRenderDimensions Then renderDimensions(prj, prj.entities, indx, -1, P3)
        'Render elevations
        renderElevations(prj, prj.entities, indx, -1, allSurfs)

        If prj.settings.flagTests Then
        End If

    End Sub

    ''' <summary> Renders elevations of 'important' points of bottom wall
    ''' and supports and water levels to 'blck' entity collection </summary>
    Friend Sub renderElevations(ByVal prj As classProject, ByVal blck As classEntitiesCollection, _
                                ByVal indx As Integer, ByVal cutOffDist As Double, ByRef surfList As List(Of sPolylineType))
        ' Marker text is 0.6 of the base height; fsize holds the horizontal shift of each support
        ' marker and is overwritten per support.
        Dim textHt As Double = prj.settings.baseTxtHt
        Dim smallTxtHt As Double = textHt * 0.6
        Dim fsize As Double = textHt * 8
        ' Both flags start False and are set together further down, before any marker that depends
        ' on them.
        Dim isLeftElevationDrawn As Boolean, isRightElevationDrawn As Boolean
        'ELevations of supports================================
        If prj.settings.settingDimsShowSupportElevations Then
            ' Only props (Type 1) and multirow props (Type 3) get elevation markers here; tiebacks
            ' and other types are skipped even when active.
            For Each sup As encapSupport In supportsList
                If sup.isActive(indx) Then
                    Dim ElevMarkerStyle As Integer
                    If sup.thisSupport.Type = 1 Or sup.thisSupport.Type = 3 Then
                        ' With both walls drawn the marker sits at mid-span, Lfree / 2; a multirow
                        ' prop gets the triangle style and a single prop the crossline-only style.
                        If prj.settings.flagProfileRenderLeftWall And prj.settings.flagProfileRenderRightWall Then
                            fsize = sup.thisSupport.Lfree / 2
                            If sup.thisSupport.Type = 3 Then 'Multirow
                                ElevMarkerStyle = ELEVMARKERSTYLE_SIMPLE_TEXTRIGHT
                            Else
                                ElevMarkerStyle = ELEVMARKERSTYLE_NOTRIANGLE_TEXTRIGHT
                            End If
                        ElseIf prj.settings.flagProfileRenderLeftWall Then
                            ' With only the left wall drawn, a prop at plus or minus 180 degrees
                            ' gets its marker 4 text heights right of the cut-off; any other angle
                            ' puts it left, at minus the cut-off minus 6.5 text heights.
                            If Math.Abs(sup.thisSupport.Angle) = 180 Then
                                fsize = cutOffDist + (4 * textHt)
                                ElevMarkerStyle = ELEVMARKERSTYLE_SIMPLE_TEXTRIGHT
                            Else
                                fsize = -cutOffDist - (6.5 * textHt)
                                ElevMarkerStyle = ELEVMARKERSTYLE_SIMPLE_TEXTLEFT
                            End If
                        Else
                            ' With only the right wall drawn, the marker sits 2.5 text heights
                            ' left of the support point.
                            fsize = -2.5 * textHt
                            ElevMarkerStyle = ELEVMARKERSTYLE_SIMPLE_TEXTLEFT
                        End If
                        Dim suPos As New sVertexType(sup.thisSupport.X, sup.thisSupport.Z, 0)
                        ' Without the left wall the support is drawn from its far end, so the
                        ' point is moved by Lfree minus the cut-off distance; for example Lfree 12
                        ' and cut-off 5 shift it 7 units right.
                        If prj.settings.flagProfileRenderLeftWall = False Then suPos.x += sup.thisSupport.Lfree - cutOffDist
                        ' Half the support height, from encapSupport, lifts multirow markers to
                        ' the middle of the row group; other types stay at support level.
                        Dim offset As Double = sup.getSupportHeight(Me) / 2
                        Dim elevMarkerPnt As sVertexType
                        If sup.thisSupport.Type = 3 Then elevMarkerPnt = New sVertexType(suPos.x + fsize, suPos.y + offset, 0) Else elevMarkerPnt = New sVertexType(suPos.x + fsize, suPos.y, 0)
                        renderElevationMarker(blck, elevMarkerPnt, smallTxtHt, ElevMarkerStyle, layerName_Dimensions)
                    End If
                End If
            Next
        End If
        '=======================================================

        'Elevations of walls and surfaces===================
        Dim leftWallElev As sVertexType = surfList(0).getLastVertex.clone
        Dim rightWallElev As sVertexType = surfList(1).vertex(0).clone
        ' Markers are pushed 4 text heights away from the wall to each side so they do not overlap
        ' the wall outline.
        leftWallElev.x += -textHt * 4
        rightWallElev.x += textHt * 4
        Dim cutOffLeftElev As sVertexType = New sVertexType(rightWallElev.x, rightWallElev.y, 0)
        ' getWallsToDraw 0 moves the right marker past the cut-off. getWallsToDraw 1 moves the
        ' left marker left by the cut-off less 1.5 text heights, so with a cut-off of -1 it moves
        ' right by 1 + 1.5 text heights.
        If prj.getWallsToDraw = 0 Then 'Both walls
            rightWallElev.x += cutOffDist
        ElseIf prj.getWallsToDraw = 1 Then 'Right wall
            leftWallElev.x -= (cutOffDist - 1.5 * textHt)
        End If

        'Draw 1st-2nd surface elevations
        isLeftElevationDrawn = True
        isRightElevationDrawn = True
        ' When both surfaces meet the wall at the same elevation only one marker is drawn: the
        ' left one if the left wall is rendered, otherwise the right one.
        If leftWallElev.y = rightWallElev.y Then
            If prj.settings.flagProfileRenderLeftWall Then
                isRightElevationDrawn = False
            Else
                isLeftElevationDrawn = False
            End If
        End If
        If isLeftElevationDrawn Then
            renderElevationMarker(blck, leftWallElev, smallTxtHt, ELEVMARKERSTYLE_SIMPLE_TEXTLEFT, layerName_Surfaces)
        End If
        If isRightElevationDrawn Then renderElevationMarker(blck, rightWallElev, smallTxtHt, ELEVMARKERSTYLE_SIMPLE_TEXTRIGHT, layerName_Surfaces)

        Dim LeftElevSurface3 As sVertexType, RightElevSurface3 As sVertexType
        ' Three polylines exist only when the right wall is used and rendered; its inner and outer
        ' surface elevations are marked, the inner one only if it differs from the outer.
        If surfList.Count = 3 Then
            LeftElevSurface3 = surfList(1).getLastVertex.clone
            RightElevSurface3 = surfList(2).vertex(0).clone
            LeftElevSurface3.x += -textHt * 4
            RightElevSurface3.x += textHt * 4
            'Draw 3rd surface elevations
            If LeftElevSurface3.y <> RightElevSurface3.y Then renderElevationMarker(blck, LeftElevSurface3, smallTxtHt, ELEVMARKERSTYLE_SIMPLE_TEXTLEFT, layerName_Surfaces)
            renderElevationMarker(blck, RightElevSurface3, smallTxtHt, ELEVMARKERSTYLE_SIMPLE_TEXTRIGHT, layerName_Surfaces)
        Else
            ' With two surfaces these copies stand in for the right wall's surface points, so the
            ' right-wall top check below still compares against real elevations.
            LeftElevSurface3 = leftWallElev.clone
            RightElevSurface3 = cutOffLeftElev.clone
        End If
        '=========================================================

        'Elevations of walls====================================
        If prj.settings.settingDimsShowWallElevations Then
            Dim Lwall As MOD_WallTemplate.WallInstance
            If prj.settings.flagProfileRenderLeftWall Then
                ' Wall top and bottom markers sit 4 text heights right of the left wall's inner
                ' face; bottom elevation is Top - L, for example Top 2.0 and L 12.0 give -10.0.
                Lwall = thisSection.Staging(0).MyWall
                Dim offx As Double = textHt * 4
                Dim LtopWallPnt As sVertexType = New sVertexType(Lwall.X + Lwall.W + offx, Lwall.Top, 0)
                Dim LbottomWallPnt As sVertexType = New sVertexType(Lwall.X + Lwall.W + offx, Lwall.Top - Lwall.L, 0)
                ' The top marker is skipped when it equals either surface elevation already
                ' marked, to avoid two labels at one level.
                If Lwall.Top <> rightWallElev.y And Lwall.Top <> leftWallElev.y Then renderElevationMarker(blck, LtopWallPnt, smallTxtHt, ELEVMARKERSTYLE_SIMPLE_TEXTRIGHT, layerName_Dimensions)
                renderElevationMarker(blck, LbottomWallPnt, smallTxtHt, ELEVMARKERSTYLE_SIMPLE_TEXTRIGHT, layerName_Dimensions)
            End If
            If thisSection.UseRightWall And prj.settings.flagProfileRenderRightWall Then
                ' The right wall's markers sit 3.5 text heights left of its near face and are
                ' tested against the third-surface points for duplicates.
                Dim Rwall As MOD_WallTemplate.WallInstance = thisSection.Staging(1).MyWall
                Dim offx As Double = -textHt * 3.5
                Dim RtopWallPnt As sVertexType = New sVertexType(Rwall.X + offx, Rwall.Top, 0)
                Dim RbottomWallPnt As sVertexType = New sVertexType(Rwall.X + offx, Rwall.Top - Rwall.L, 0)
                If Rwall.Top <> LeftElevSurface3.y And Rwall.Top <> RightElevSurface3.y Then renderElevationMarker(blck, RtopWallPnt, smallTxtHt, ELEVMARKERSTYLE_SIMPLE_TEXTLEFT, layerName_Dimensions)
                renderElevationMarker(blck, RbottomWallPnt, smallTxtHt, ELEVMARKERSTYLE_SIMPLE_TEXTLEFT, layerName_Dimensions)
            End If
        End If

        'Elevations of wall elements================================
        If prj.settings.settingDimsShowWallElementsElevations Then
            If thisSection.WallElements IsNot Nothing Then
                For Each wEl As WallElement In thisSection.WallElements
                    ' Each wall element is wrapped with the wall section selected for this stage
                    ' by WallProperty(indx), its parent wall instance and that wall's results.
                    Dim w As New encapWall(arrayRefs.rWallSections(wEl.WallProperty(indx)), arrayRefs, wEl.WallProperty(indx), wEl, thisSection.MyWall(wEl.WallIndex), thisSection.WallResult(wEl.WallIndex))
                    If wEl.IsActive(indx) = True Then
                        Dim offx As Double
                        Dim LtopWallPnt As sVertexType
                        Dim LbottomWallPnt As sVertexType
                        Dim elevMarkerStyle As Integer
                        ' Element markers follow their wall: left-wall elements 2 text heights to
                        ' the right with right-side text, right-wall elements 4 text heights to
                        ' the left with left-side text.
                        If wEl.WallIndex = 0 And prj.settings.flagProfileRenderLeftWall Then 'Left wall
                            offx = textHt * 2
                            LtopWallPnt = New sVertexType(w.thisElement.X + w.thisWall.W + offx, w.thisElement.Top, 0)
                            LbottomWallPnt = New sVertexType(w.thisElement.X + w.thisWall.W + offx, w.thisElement.Top - w.thisElement.L, 0)
                            elevMarkerStyle = ELEVMARKERSTYLE_SIMPLE_TEXTRIGHT
                        ElseIf wEl.WallIndex = 1 And prj.settings.flagProfileRenderRightWall Then 'Right wall
                            offx = -textHt * 4
                            LtopWallPnt = New sVertexType(w.thisElement.X + w.thisWall.W + offx, w.thisElement.Top, 0)
                            LbottomWallPnt = New sVertexType(w.thisElement.X + w.thisWall.W + offx, w.thisElement.Top - w.thisElement.L, 0)
                            elevMarkerStyle = ELEVMARKERSTYLE_SIMPLE_TEXTLEFT
                        End If
                        ' No point is created when the element's wall side is not rendered, and
                        ' the marker pair is then left out.
                        If LtopWallPnt IsNot Nothing Then
                            renderElevationMarker(blck, LtopWallPnt, smallTxtHt, elevMarkerStyle, layerName_Dimensions)
                            renderElevationMarker(blck, LbottomWallPnt, smallTxtHt, elevMarkerStyle, layerName_Dimensions)
                        End If
                    End If

                Next
            End If
        End If

    End Sub

    ''' <summary> Renders dimensions of 'important' points 
    ''' of bottom wall and supports to 'blck' entity collection </summary>
    Friend Sub renderDimensions(ByVal prj As classProject, ByVal blck As classEntitiesCollection, _
                                ByVal indx As Integer, ByVal cutOffDist As Double, ByRef P3 As Project3D_Deep)
        ' Holds the two wall widths, indexed 0 for left and 1 for right.
        Dim wx(1) As Double

        'First wall===========================================
        Dim Lw As encapWall = New encapWall(thisSection.GetWallSection(0, P3), arrayRefs, thisSection.MyWallIndex(0), Nothing, thisSection.Staging(0).MyWall, thisSection.Staging(0).Wres)
        wx(0) = thisSection.Staging(0).MyWall.W
        Dim wlt1 As Double, RwallTop As Double
        ' RwallTop starts at the left wall top so the right spacing chain has a starting value
        ' even when there is no right wall.
        wlt1 = Lw.thisWallInstance.Top
        RwallTop = Lw.thisWallInstance.Top
        Dim textHt As Double = prj.settings.baseTxtHt

        'Second wall==========================================
        Dim Rw As encapWall
        ' Rw stays Nothing without a right wall; branches below that read Rw are guarded by
        ' UseRightWall or by the right-wall render flag.
        If thisSection.UseRightWall Then
            Rw = New encapWall(thisSection.GetWallSection(1, P3), arrayRefs, thisSection.MyWallIndex(1), Nothing, thisSection.Staging(1).MyWall, thisSection.Staging(1).Wres)
            wx(1) = thisSection.Staging(1).MyWall.W

            RwallTop = Rw.thisWallInstance.Top
        End If

        'First dimension on the surface of the soil
        Dim roofP As Dpoint = thisSection.Stages(indx).SurfaceR(0)
        Dim RoofPoint As New sVertexType(roofP.X, roofP.Y, 0)
        Dim offsetAmount As Double = 3 * textHt  'dxf units
        Dim wim As sVertexType
        Dim LwallBottom As sVertexType
        Dim startOffset As Double
        'Calculate offsets 
        '1. [LEFT WALL (one  wall) ]Set things like this so #if statement is not repeated in the code
        Dim sideFactor As Double = 1
        If prj.settings.flagProfileRenderLeftWall Then
            ' Offsets start past the cut-off (never below 0) plus the converted wall width; with
            ' no left wall the start uses the raw cut-off and the right wall, so that branch
            ' expects a right wall to exist.
            startOffset = Math.Max(0, cutOffDist) + convDXtoBig(Lw.thisWall.W)
            wim = New sVertexType(Lw.thisWallInstance.X + Lw.thisWall.W, Lw.thisWallInstance.Top, 0)
            LwallBottom = New sVertexType(Lw.thisWallInstance.X + Lw.thisWall.W, Lw.thisWallInstance.Top - Lw.thisWallInstance.L, 0)
        Else
            startOffset = cutOffDist + convDXtoBig(Rw.thisWall.W)
            wim = New sVertexType(Rw.thisWallInstance.X, Rw.thisWallInstance.Top, 0)
            LwallBottom = New sVertexType(Rw.thisWallInstance.X, Rw.thisWallInstance.Top - Rw.thisWallInstance.L, 0)
            ' Without the left wall, the surface dimension point is moved onto the right wall face
            ' so it lines up with the wall dimensions.
            RoofPoint.x = Rw.thisWallInstance.X
            sideFactor = -1
        End If

        ' Four parallel dimension tracks, each one offsetAmount further out: with cut-off 5,
        ' converted width 0.6 and textHt 0.5 they lie at 8.6, 10.1, 11.6 and 13.1.
        Dim off1 As Double = startOffset + (offsetAmount * 2)    'dxf units
        Dim off2 As Double = startOffset + (offsetAmount * 3)    'dxf units
        Dim off3 As Double = startOffset + (offsetAmount * 4)    'dxf units
        Dim off4 As Double = startOffset + (offsetAmount * 5)    'dxf units

        If prj.settings.settingDimsShowDistanceBetweenWalls Then
            ' The clear distance between walls is measured between the two inner wall tops, and
            ' only when both walls exist and are rendered.
            If thisSection.UseRightWall And prj.settings.flagProfileRenderLeftWall And prj.settings.flagProfileRenderRightWall Then
                Dim a1 As New sVertexType(Lw.thisWallInstance.X + Lw.thisWall.W, Lw.thisWallInstance.Top, 0)
                Dim a2 As New sVertexType(Rw.thisWallInstance.X, Rw.thisWallInstance.Top, 0)
                blck.addLinearDimension(New sLinearDimension(a2, a1, 2, -off1, textHt, layerName_Dimensions))
            End If
        End If

        ' Wall element lengths use track off1: positive from the left wall, and for the right wall
        ' negative and moved back by the element's wall width.
        If prj.settings.settingDimsShowWallElementsLenghts Then
            If thisSection.WallElements IsNot Nothing Then
                For Each wEl As WallElement In thisSection.WallElements
                    Dim w As New encapWall(arrayRefs.rWallSections(wEl.WallProperty(indx)), arrayRefs, wEl.WallProperty(indx), wEl, thisSection.MyWall(wEl.WallIndex), thisSection.WallResult(wEl.WallIndex))
                    If wEl.IsActive(indx) = True Then
                        Dim LtopWallPnt As New sVertexType(w.thisElement.X, w.thisElement.Top, 0)
                        Dim LbottomWallPnt As New sVertexType(w.thisElement.X, w.thisElement.Top - w.thisElement.L, 0)
                        If wEl.WallIndex = 0 And prj.settings.flagProfileRenderLeftWall Then 'Left wall
                            blck.addLinearDimension(New sLinearDimension(LtopWallPnt, LbottomWallPnt, 1, off1, textHt, layerName_Dimensions))
                        ElseIf wEl.WallIndex = 1 And prj.settings.flagProfileRenderRightWall Then 'Right wall
                            blck.addLinearDimension(New sLinearDimension(LtopWallPnt, LbottomWallPnt, 1, -off1 + w.thisWall.W, textHt, layerName_Dimensions))
                        End If
                    End If
                Next
            End If

        End If

        'Left or right dims
        blck.addLinearDimension(New sLinearDimension(LwallBottom, wim, 1, off4 * sideFactor, textHt, layerName_Dimensions))

        If prj.settings.settingDimsShowWallLenghts Then
            ' When the wall top differs from the surface, the length is also split into
            ' top-to-surface and surface-to-bottom parts on track off3; a zero difference adds
            ' nothing.
            If wim.y - RoofPoint.y <> 0 Then
                blck.addLinearDimension(New sLinearDimension(wim, RoofPoint, 1, off3 * sideFactor, textHt, layerName_Dimensions))
                blck.addLinearDimension(New sLinearDimension(RoofPoint, LwallBottom, 1, off3 * sideFactor, textHt, layerName_Dimensions))
            End If
        End If

        'Dimensions of supports===================================================
        Dim ykoufLeft As New List(Of Double)
        Dim ykoufRight As New List(Of Double)
        ykoufLeft.Add(wlt1)
        ykoufRight.Add(RwallTop)
        Dim cutOffX As Double = Lw.thisWallInstance.X + 1000
        If thisSection.UseRightWall Then cutOffX = (Lw.thisWallInstance.X + Rw.thisWallInstance.X) / 2

        For Each sup As encapSupport In supportsList
            If sup.isActive(indx) Then
                ' A support attached at either end to a wall adds its elevation to that wall's
                ' list, so a strut between both walls appears in both lists.
                If sup.thisSupport.WallIndex = 0 Or sup.thisSupport.WallIndexEnd = 0 Then
                    ykoufLeft.Add(sup.getPosition.y)
                End If

                If sup.thisSupport.WallIndex = 1 Or sup.thisSupport.WallIndexEnd = 1 Then
                    ykoufRight.Add(sup.getPosition.y)
                End If
                ' Angle and length dimensions are drawn only for supports whose start wall is
                ' rendered; And binds tighter than Or here, so each wall index is paired with its
                ' own flag.
                If sup.thisSupport.WallIndex = 0 And prj.settings.flagProfileRenderLeftWall Or
                    sup.thisSupport.WallIndex = 1 And prj.settings.flagProfileRenderRightWall Then
                    Dim sokage As Double = 6 * textHt  'dxf units
                    Dim supAngle As Object = sup.getAngle
                    ' Angles in (0, 90] are measured from a reference ray at 270 degrees to the
                    ' support ray at 270 minus the angle, both 3 units long; angles in (90, 180)
                    ' use a reference ray at 90. Other angles get no arc.
                    If supAngle > 0 And supAngle <= 90 Then
                        Dim p1, p2, pp1 As sVertexType
                        p1 = sup.getPosition
                        pp1 = p1.themA_deg(270, 3)
                        p2 = p1.themA_deg(270 - supAngle, 3)
                        Dim adiastasi As sAngularDimension = New sAngularDimension(p1, p2, pp1, 0, sokage, "0")
                        adiastasi.textHeight = textHt * 0.6
                        adiastasi.layer = layerName_Dimensions
                        blck.addAngularDimension(adiastasi)
                    ElseIf supAngle > 90 And supAngle < 180 Then
                        Dim p1, p2, pp1 As sVertexType
                        p1 = sup.getPosition
                        pp1 = p1.themA_deg(90, 3)
                        p2 = p1.themA_deg(270 - supAngle, 3)
                        Dim adiastasi As sAngularDimension = New sAngularDimension(p1, pp1, p2, 0, sokage, "0")
                        adiastasi.textHeight = textHt * 0.6
                        adiastasi.layer = layerName_Dimensions
                        blck.addAngularDimension(adiastasi)
                    End If
                    ' Type 0 supports (tiebacks) get total and partial length dimensions.
                    If sup.thisSupport.Type = 0 Then
                        Dim isTooLong As Boolean = False
                        Dim totalTiebackLength As Double = sup.thisSupport.Lfree + sup.thisSupport.Lfix
                        Dim cutLength As Double
                        Try
                            ' The drawn length follows the support's slope to the cut-off line:
                            ' cut-off 6 at 60 degrees gives 6 / 0.5 = 12.
                            cutLength = cutOffDist / Math.Abs(Math.Cos(Math.PI * supAngle / 180))
                        Catch ex As Exception
                            cutLength = cutOffDist
                        End Try
                        Dim tAnchorLength As Double
                        ' A positive cut length shorter than Lfree + Lfix marks the tieback as cut
                        ' and draws it only to the cut; for example cut length 12 and total 20
                        ' draw 12 units.
                        If (cutLength > 0) And (cutLength < totalTiebackLength) Then
                            isTooLong = True
                            tAnchorLength = cutLength
                        Else
                            tAnchorLength = totalTiebackLength
                        End If
                        Dim p1, p2, temp As sVertexType
                        p1 = sup.getPosition
                        p2 = p1.themA_deg(270 - supAngle, tAnchorLength)

                        'Calculate extra lenghts of partial lfix/lfree and add dimensions
                        Dim hasLFix As Boolean = False
                        Dim hasLFree As Boolean = False
                        Dim tieBackSegLength As Double
                        Dim tempWall As Double
                        Dim tempFlag As Boolean
                        Dim partialLengthAngle As Double
                        ' calcTiebackCutLength fills partialLengthAngle (the distance to the break
                        ' point between the two parts) and the hasLFix/hasLFree flags through
                        ' ByRef arguments.
                        tieBackSegLength = sup.calcTiebackCutLength(cutLength, partialLengthAngle, tempWall, tempFlag, hasLFix, hasLFree)
                        temp = p1.themA_deg(270 - supAngle, partialLengthAngle)

                        Dim dimOffset As Double = textHt * 1.7
                        Dim dimTxtHt As Double = textHt * 0.6
                        ' The total dimension sits twice as far out as the partial ones (factor
                        ' 2); when partial lengths are shown as text the factor drops to 1 because
                        ' no partial lines are drawn.
                        Dim fullDimTextMode As Integer = 2
                        Dim textSide As Integer = 1
                        Dim tx As Double = 0.0
                        Dim yy As Double = 0.4
                        If prj.settings.settingDimsTiebacksPartialAsText Then fullDimTextMode = 1
                        Dim totDimLine As sLinearDimension, partDimLine1, PartDimLine2 As sLinearDimension
                        'Total dimension
                        If supAngle < 90 Then
                            totDimLine = New sLinearDimension(p1, p2, 0, -dimOffset * fullDimTextMode, dimTxtHt, layerName_Dimensions)
                            partDimLine1 = New sLinearDimension(p1, temp, 0, -dimOffset, dimTxtHt, layerName_Dimensions)
                            PartDimLine2 = New sLinearDimension(temp, p2, 0, -dimOffset, dimTxtHt, layerName_Dimensions)
                        Else
                            totDimLine = New sLinearDimension(p1, p2, 0, dimOffset * fullDimTextMode, dimTxtHt, layerName_Dimensions)
                            partDimLine1 = New sLinearDimension(p1, temp, 0, dimOffset, dimTxtHt, layerName_Dimensions)
                            PartDimLine2 = New sLinearDimension(temp, p2, 0, dimOffset, dimTxtHt, layerName_Dimensions)
                            textSide = -1
                            tx = -180
                            yy = 0.6
                        End If
                        'Renending stuff================
                        If isTooLong Then
                            totDimLine.textOverride = String.Format("{0:0.00}", Math.Round(totalTiebackLength, totDimLine.textDecimals))
                            totDimLine.useJagLine = True
                            If hasLFix Then
                                partDimLine1.textOverride = String.Format("{0:0.00}", Math.Round(sup.thisSupport.Lfree, totDimLine.textDecimals))
                                partDimLine1.useJagLine = True
                            End If
                            If hasLFree Then
                                PartDimLine2.textOverride = String.Format("{0:0.00}", Math.Round(sup.thisSupport.Lfix, totDimLine.textDecimals))
                                PartDimLine2.useJagLine = True
                            End If
                        End If

                        ' Zero-length dimensions are skipped; with partial-as-text only the total
                        ' is added, otherwise both partial dimensions are added after it.
                        If totDimLine.length() > 0 Then
                            blck.addLinearDimension(totDimLine)
                            If prj.settings.settingDimsTiebacksPartialAsText Then
                                totDimLine.textOverride = String.Format("{0:0.00} (Lfix={2:0.00}, Lfree={3:0.00})", totalTiebackLength, totDimLine.textDecimals, sup.thisSupport.Lfix, sup.thisSupport.Lfree)
                            Else
                                blck.addLinearDimension(partDimLine1)
                                blck.addLinearDimension(PartDimLine2)
                            End If

                        End If
                    End If
                End If
            End If

        Next

        ' Sort then Reverse orders elevations from top to bottom, so consecutive entries bound one
        ' vertical spacing.
        ykoufLeft.Sort()
        ykoufLeft.Reverse()
        ykoufRight.Sort()
        ykoufRight.Reverse()
        Dim square As Boolean = False

        'Check if 2 walls have equal supports number
        If ykoufLeft.Count = ykoufRight.Count And prj.settings.flagProfileRenderLeftWall Then
            square = True
            For i As Integer = 0 To ykoufLeft.Count - 1
                If ykoufLeft(i) <> ykoufRight(i) Then
                    square = False
                End If
            Next
        End If
        If prj.settings.settingDimsShowVerticalSupportSpacing Then
            ' The left chain stands one converted wall width right of the wall dimension point, on
            ' track off2; zero gaps from repeated elevations are skipped.
            Dim lX As Double = wim.x + convDXtoBig(Lw.thisWall.W)
            If prj.settings.flagProfileRenderLeftWall Then
                For i As Integer = 1 To ykoufLeft.Count - 1
                    Dim s1 As sVertexType = New sVertexType(lX, ykoufLeft(i - 1), 0)
                    Dim s2 As sVertexType = New sVertexType(lX, ykoufLeft(i), 0)
                    Dim dim1 As sLinearDimension = New sLinearDimension(s1, s2, 1, off2, textHt, layerName_Dimensions)
                    dim1.useExtLines = False
                    If dim1.length > 0 Then blck.addLinearDimension(dim1)
                Next
            End If
            If thisSection.UseRightWall And prj.settings.flagProfileRenderRightWall And Not square Then
                ' The right chain uses the right wall's converted width and the negative off2
                ' track.
                Dim rPnt As New sVertexType(Rw.thisWallInstance.X + convDXtoBig(Rw.thisWall.W), Rw.thisWallInstance.Top, 0)
                Dim rX As Double = rPnt.x
                For i As Integer = 1 To ykoufRight.Count - 1
                    Dim s1 As sVertexType = New sVertexType(rX, ykoufRight(i - 1), 0)
                    Dim s2 As sVertexType = New sVertexType(rX, ykoufRight(i), 0)
                    Dim dim1 As sLinearDimension = New sLinearDimension(s1, s2, 1, -off2, textHt, layerName_Dimensions)
                    dim1.useExtLines = False
                    If dim1.length > 0 Then blck.addLinearDimension(dim1)
                Next
            End If
        End If
    End Sub

    ''' <summary> Renders a basic topview layout as entities translation
    ''' Only the input section view is converted to an entities collection,
    ''' and not all its child elements. The child elements of 'this section'
    ''' are encapstulated in encapSubSection instances in Me.subSections member list.
    ''' This is why numElements argument is used as input. </summary>
    Friend Sub renderTopView(ByVal prj As classProject, ByRef parentDS As encapDesignSection,
                             ByVal numElements As Integer, ByRef P3 As Project3D_Deep)
        ' Upper bound, not count: the loop below runs from 0 to this value inclusive, one column
        ' per wall section.
        Dim numWalls As Integer = arrayRefs.rWallSections.GetUpperBound(0)
        Dim TxtHt As Double = prj.settings.baseTxtHt
        Dim elementOffsetX As Double = 8  'renderScaling factor
        Dim spaceFromWall As Double = TxtHt * 1.4
        ' A blank wall instance: the top view needs only section geometry, no placed wall.
        Dim wt As New MOD_WallTemplate.WallInstance()

        'loop through for each diaplacement
        For elementI As Integer = 0 To numWalls

            Dim wsec As encapWall = New encapWall(arrayRefs.rWallSections(elementI), arrayRefs, elementI, Nothing, wt, Nothing)
            Dim elementWidth As Double
            ' Wall type 1 uses the converted sheet width b as the step between repeated elements;
            ' other types use S.
            If wsec.thisWall.WallType = 1 Then
                elementWidth = convDXtoBig(wsec.thisWall.Sheet.b)
            Else
                elementWidth = wsec.thisWall.S
            End If
            ' Columns are at least 8 units apart and grow with text size: textHt 0.25 gives max(8,
            ' 10) = 10, so columns sit at x = 0, 10, 20.
            Dim xOFFset As Double = Math.Max(8, 40 * TxtHt)
            'Render name====================================
            Dim elementCenter As New sVertexType(elementI * xOFFset, 0, 0)
            Dim nameplacement As New sVertexType(elementI * xOFFset, -elementOffsetX * TxtHt, 0)
            wsec.renderNameProkat(prj, Me, TxtHt, 0, nameplacement, True, 0, P3)
            '================================================

            'Place section graphics==========================
            For i As Integer = 0 To numElements - 1
                Dim offY As Double = 0    'Offset of diplacement of total position of wall for all sub-sections
                ' The whole stack is shifted by half the wall width for types 0, 2 and 3, or by
                ' the full width for type 8 with a double channel; other types are not shifted.
                Select Case wsec.thisWall.WallType
                    Case 0, 2, 3
                        offY = wsec.thisWall.W / 2
                    Case 8
                        If wsec.thisWall.UseDoubleChannel Then offY = wsec.thisWall.W Else offY = wsec.thisWall.W / 2
                End Select
                ' Element i sits i widths above the column centre; odd indices alternate their
                ' side, only the last one is capped, and dimensions are drawn only on the first
                ' and last.
                Dim elOffset As New sVertexType(elementCenter.x, elementCenter.y + (i * elementWidth) + offY, 0)
                Dim leftside As Boolean = False    'Auto gen alternate placement of sheet piles
                If i Mod 2 = 1 Then leftside = True
                Dim showcap As Boolean = False
                If i = numElements - 1 Then showcap = True
                wsec.renderSection(prj.entities, parentDS, elOffset, leftside, showcap, -1)
                If prj.settings.settingWallViewDims Then
                    If i = 0 Or i = numElements - 1 Then
                        wsec.renderSectionDimensions(prj, Me, elOffset, TxtHt, layerName_Dimensions, leftside, showcap, -1)
                    End If
                End If
            Next
            Dim rotationUnitPoint As New sVertexType(elementCenter.x, elementCenter.y + (elementWidth / 2), 0)
        Next

    End Sub

    ''Basic profile rendering
    Friend Sub renderProfile(ByVal prj As classProject, ByVal indx As Integer, ByRef P3 As Project3D_Deep)
        'Get surfaces and extremes=================================
        Dim allSurfs As List(Of sPolylineType) = renderSurface(prj, indx)
        ' allSurfs(1) is read here, so this view needs at least two surface polylines from
        ' renderSurface.
        Dim txtSize As Double = prj.settings.baseTxtHt
        Dim lastLeftSurfaceVertex As sVertexType = allSurfs(1).vertex(0)
        Dim lastRightSurfaceVertex As sVertexType = allSurfs(allSurfs.Count - 1).vertex(allSurfs(allSurfs.Count - 1).vertex.Count - 1)
        Dim surfacevertex2 As sVertexType = allSurfs(allSurfs.Count - 1).vertex(0)

        'Render Elevation AXES====================================
        If prj.settings.settingsShowElevationAxes Then
            ' One axis only, on the side of the rendered wall, moved out by the cut-off distance
            ' as well as 10 text heights.
            If prj.settings.flagProfileRenderLeftWall Then
                renderElevationAxis(prj.entities, New sVertexType(lastLeftSurfaceVertex.x - (10 * txtSize) - prj.settings.settingCutOffDistance, 0, 0), txtSize, layerName_Dimensions, 0)
            Else
                renderElevationAxis(prj.entities, New sVertexType(surfacevertex2.x + (10 * txtSize) + prj.settings.settingCutOffDistance, 0, 0), txtSize, layerName_Dimensions, 1)
            End If
        End If
        'Render walls=============================================
        renderWalls(prj, indx, allSurfs, prj.getWallsToDraw, False, P3)

        'Render Walls elements==================================
        renderWallElements(prj, indx)

        'Render Supports=========================================
        Dim LwallX, RwallX As Double
        ' Same wall-face positions as in render, but supports are trimmed at the configured
        ' cut-off distance.
        LwallX = thisSection.Staging(0).MyWall.X + thisSection.Staging(0).MyWall.W
        If thisSection.UseRightWall Then RwallX = thisSection.Staging(1).MyWall.X
        renderSupports(prj, indx, prj.settings.settingCutOffDistance, LwallX, RwallX, P3)

        'Render Dimensions=========================================
        renderDimensions(prj, prj.entities, indx, prj.settings.settingCutOffDistance, P3)

        'Render Elevations===========================================
        renderElevations(prj, prj.entities, indx, prj.settings.settingCutOffDistance, allSurfs)
    End Sub

    ' Renders the Pressures view
    Friend Sub renderPressuresView(ByVal prj As classProject, ByVal indx As Integer, ByRef P3 As Project3D_Deep)
        'Get surfaces and extremes=================================
        Dim allSurfs As List(Of sPolylineType) = renderSurface(prj, indx)
        Dim txtSize As Double = prj.settings.baseTxtHt


        Dim lastLeftSurfaceVertex As sVertexType = allSurfs(1).vertex(0)
        Dim lastRightSurfaceVertex As sVertexType = allSurfs(allSurfs.Count - 1).vertex(allSurfs(allSurfs.Count - 1).vertex.Count - 1)
        Dim rightWallSurface As sVertexType = allSurfs(allSurfs.Count - 1).vertex(0)
        'Render walls=============================================
        Dim totalRenderedWidth As Double = renderWalls(prj, indx, allSurfs, prj.getWallsToDraw, True, P3)

        'Save totalrenderewidth to project listsettings
        prj.renderedDiagramsWidth = totalRenderedWidth

        'Render Elevation AXES====================================
        If prj.settings.flagProfileRenderLeftWall Then
            ' Get left wall for drawing elevation marker
            Dim w As New encapWall(thisSection.GetWallSection(0, P3), arrayRefs, thisSection.MyWallIndex(0), Nothing, thisSection.Staging(0).MyWall, thisSection.Staging(0).Wres)

            ' Calculate maximum surface width from multiline insertion point
            Dim LwallbegX As Double = w.thisWallInstance.X - totalRenderedWidth
            ' The axis goes at whichever is further left: the usual surface-based position or the
            ' start of the diagram area, so it never crosses a diagram.
            Dim LwallAxisX As Double = Math.Min(lastLeftSurfaceVertex.x - (10 * txtSize) - prj.settings.settingCutOffDistance, LwallbegX)
            If prj.settings.settingsShowElevationAxes Then renderElevationAxis(prj.entities, New sVertexType(LwallAxisX, 0, 0), txtSize, layerName_Dimensions, 0)
        Else
            Dim w As New encapWall(thisSection.GetWallSection(1, P3), arrayRefs, thisSection.MyWallIndex(1), Nothing, thisSection.Staging(1).MyWall, thisSection.Staging(1).Wres)
            ' Mirror case: the axis goes at whichever is further right, the diagram area's end or
            ' the surface-based position.
            Dim rwallbegx As Double = w.thisWallInstance.X + w.thisWall.W + totalRenderedWidth
            Dim RwallAxisX As Double = Math.Max(rightWallSurface.x + (10 * txtSize) + prj.settings.settingCutOffDistance, rwallbegx)
            If prj.settings.settingsShowElevationAxes Then renderElevationAxis(prj.entities, New sVertexType(RwallAxisX, 0, 0), txtSize, layerName_Dimensions, 1)

        End If

        'Render Walls elements==================================
        renderWallElements(prj, indx)

        'Render Supports=========================================
        Dim LwallX As Double = thisSection.Staging(0).MyWall.X + thisSection.Staging(0).MyWall.W
        Dim RwallX As Double
        If thisSection.UseRightWall Then RwallX = thisSection.Staging(1).MyWall.X
        ' Supports, dimensions and elevations use the configured cut-off, as in the profile view.
        renderSupports(prj, indx, prj.settings.settingCutOffDistance, LwallX, RwallX, P3)

        ' Render DIMENSION view===========================
        Dim cutOffDist As Double = 17 * txtSize

        'Render Dimensions=========================================
        renderDimensions(prj, prj.entities, indx, prj.settings.settingCutOffDistance, P3)

        ' Render ELEVATION view===============================
        renderElevations(prj, prj.entities, indx, prj.settings.settingCutOffDistance, allSurfs)
    End Sub


    ''' <summary> Renders pressures for this gievn wall 'rWall'.
    ''' Inheritor routine for backwards compatibility (2015 --> 2011) </summary>
    Friend Function renderPressures(ByRef prj As classProject, ByVal rWall As encapWall, ByRef insPnt As sVertexType, ByVal availableWidth As Double, ByVal indx As Integer, ByVal isRightWall As Boolean) As Double
        ' New size of diagrams is independent of wall width
        Dim pressdiagrWidth As Double = (availableWidth) / 4
        Dim pressDiagrInnerDistance As Double = pressdiagrWidth * 0.8

        ' Nest pressure diagrams in order
        Dim diagramOrder() As Integer = {3, 0, 7, 23, 4, 6, 39, 1, 2}
        Dim loadDiagrOrder() As Integer = {8, 9, 28, 10, 29}
        Dim pressuresConsolidated As Boolean = prj.settings.settingDiagramConsolidatePressures
        ' Consolidation implies a uniform scale, so all consolidated diagrams share one min/max
        ' range.
        Dim uniformPressureScale As Boolean = prj.settings.settingDiagramUniformPressureScale Or pressuresConsolidated
        Dim isFirstPressureDiagram As Boolean = True
        Dim pressureDiagramsAdded As Boolean = False
        Dim pressureDiagramName As String = Nothing
        Dim currentPressdiagrIndex As Integer = 0 'Current index of pressure diagrams in render
        For Each diaIndex As Integer In diagramOrder
            If prj.settings.settingDiagramEnabled(diaIndex) Then
                Dim insertPnt As sVertexType
                If isRightWall Then
                    ' Left wall slots step outward from the wall: with availableWidth 20 and slot
                    ' width 5, slot k is at insPnt.x + 20 - 5(k+1). The right wall's first slot is
                    ' at insPnt.x - 20 + 5*4 = insPnt.x, then steps right by 5.
                    insertPnt = New sVertexType(insPnt.x - availableWidth + pressdiagrWidth * (currentPressdiagrIndex + 4), rWall.thisWallInstance.Top, 0)
                Else
                    insertPnt = New sVertexType(insPnt.x + availableWidth - pressdiagrWidth * (currentPressdiagrIndex + 1), rWall.thisWallInstance.Top, 0)
                End If
                Dim minMaxPressuresAll As Double() = Nothing
                ' With a uniform scale the wall's overall pressure range for this stage is passed
                ' to each diagram; otherwise each diagram scales itself.
                If uniformPressureScale Then minMaxPressuresAll = rWall.getPressuresMinMax(indx)
                If pressuresConsolidated Then pressureDiagramName = "Pressures"
                Dim diagr As List(Of sSimpleBlock) = rWall.renderDiagrams(diaIndex, Me, insertPnt, pressDiagrInnerDistance, indx, prj.settings.baseTxtHt, minMaxPressuresAll, isFirstPressureDiagram, pressureDiagramName)
                If diagr IsNot Nothing Then
                    prj.entities.importSimpleblocksFromList(diagr)
                    ' Consolidated pressure diagrams all go in one slot and only the first is
                    ' flagged first; otherwise each rendered diagram moves to the next slot.
                    If Not pressuresConsolidated Then currentPressdiagrIndex += 1 Else isFirstPressureDiagram = False
                    pressureDiagramsAdded = True
                End If
            End If
        Next
        ' The shared consolidated slot is counted once, after the loop, and only if at least one
        ' diagram was added.
        If pressuresConsolidated And pressureDiagramsAdded Then
            currentPressdiagrIndex += 1
        End If
        For Each diaIndex As Integer In loadDiagrOrder
            If prj.settings.settingDiagramEnabled(diaIndex) Then
                Dim insertPnt As sVertexType
                If isRightWall Then
                    insertPnt = New sVertexType(insPnt.x - availableWidth + pressdiagrWidth * (currentPressdiagrIndex + 4), rWall.thisWallInstance.Top, 0)
                Else
                    insertPnt = New sVertexType(insPnt.x + availableWidth - pressdiagrWidth * (currentPressdiagrIndex + 1), rWall.thisWallInstance.Top, 0)
                End If
                ' Load diagrams never share a scale or a slot: each gets its own slot and is
                ' flagged as first.
                Dim diagr As List(Of sSimpleBlock) = rWall.renderDiagrams(diaIndex, Me, insertPnt, pressDiagrInnerDistance, indx, prj.settings.baseTxtHt, Nothing, True, Nothing)
                If diagr IsNot Nothing Then
                    prj.entities.importSimpleblocksFromList(diagr)
                    currentPressdiagrIndex += 1
                End If
            End If
        Next

        Dim cutOfPosX As Double
        ' When diagram code 13 is enabled, each support's reactions are drawn beyond the cut-off:
        ' right of the wall for getWallsToDraw 0, left of it for 1.
        If prj.settings.settingDiagramEnabled(13) Then 'Horizontal reactions
            For Each sup As encapSupport In supportsList
                Select Case prj.getWallsToDraw
                    Case 0
                        cutOfPosX = rWall.thisWallInstance.X + rWall.thisWall.W + prj.settings.settingCutOffDistance
                    Case 1
                        cutOfPosX = rWall.thisWallInstance.X - prj.settings.settingCutOffDistance
                End Select

                prj.entities.addSimpleBlock(sup.renderSupportReactions(prj, Me, indx, False, cutOfPosX, False))
            Next
        End If
        ' Return totalpressdiagrWidth
        If isRightWall Then Return Math.Max((currentPressdiagrIndex + 0.5) * pressdiagrWidth, 0)

        Return (currentPressdiagrIndex + 0.5) * pressdiagrWidth
    End Function

    ''' <summary> Renders the walls of the project to the output Entities collection
    ''' incl. dimension block and then renders the stored Entities collection.
    ''' <para> It adds the group of walls stored in 'rWallsGroup' as a
    ''' block definition, and then imports a block reference from the
    ''' entity block in 'entities' Entities collection. </para> </summary>
    ' Render method voor Walls met aanpassingen voor Pressures view
    Friend Function renderWalls(ByRef prj As classProject, ByRef indx As Integer, ByRef surflist As List(Of sPolylineType), ByVal renderWall As Integer, ByVal flagRenderDiagrams As Boolean, ByRef p3 As Project3D_Deep) As Double
        ' Stays 0 unless pressures are drawn; with both walls drawn the right wall's value
        ' replaces the left one's.
        Dim renderedPressuresTotalWidth As Double = 0

        'This entity collection is used temporarily to render decorations
        '(and maybe other stuff later on). We do not want to repeat these when
        'a given element is rendered many times (like in prevStage and nextStage renders)
        Dim tempentities As New classEntitiesCollection

        'Render left wall:
        If renderWall = 0 Or renderWall = 2 Then
            Dim w As New encapWall(thisSection.GetWallSection(0, p3), arrayRefs, thisSection.MyWallIndex(0), Nothing, thisSection.Staging(0).MyWall, thisSection.Staging(0).Wres)
            ' The wall's surface elevations come from the end of the first polyline (left side)
            ' and the first two vertices of the second (right side).
            Dim wallTopLeft As sVertexType = surflist(0).getLastVertex
            Dim wallBottomLeft As sVertexType = surflist(0).vertex(surflist(0).maxVertex - 1)
            Dim wallTopRight As sVertexType = surflist(1).vertex(0)
            Dim wallBottomRight As sVertexType = surflist(1).vertex(1)
            w.setSurfaceElevations(wallTopLeft.y, wallTopRight.y, wallBottomLeft, wallBottomRight)

            If prj.settings.flagRenderWallDecorations Then
                tempentities.addSimpleBlock(w.renderDecorations(prj.settings.baseTxtHt, "GROUND_HATCH"))
            End If

            w.render(prj.entities, Me, True, False)
            ' name is not read again; the label is drawn by renderNameProkat.
            Dim name As Object = thisSection.MyWallIndex(0)
            Dim namePosition As New sVertexType(w.thisWallInstance.X + (w.thisWall.W / 2),
                                                w.thisWallInstance.Top - w.thisWallInstance.L - (prj.settings.baseTxtHt * 3), 0)
            w.renderNameProkat(prj, Me, prj.settings.baseTxtHt, 0, namePosition, True, 0, p3)

            'Add pressures
            If thisSection.IsCalculated And flagRenderDiagrams Then
                ' Available diagram width is the distance from the wall back to the project's left
                ' boundary; with the render-after-cutoff setting the origin moves further left by
                ' the cut-off, and that amount is added to the returned width.
                Dim vars As Double = w.thisWallInstance.X - thisSection.ProjectInfo.Left
                Dim cutoffExtraLength As Double = 0
                If prj.settings.settingDiagramRenderAfterCutoff Then
                    cutoffExtraLength = prj.settings.settingCutOffDistance
                End If

                renderedPressuresTotalWidth = renderPressures(prj, w, New sVertexType(w.thisWallInstance.X - vars - cutoffExtraLength, w.thisWallInstance.Top, 0),
                                                vars, indx, False) + cutoffExtraLength

            End If

        End If

        'Render right wall:
        If thisSection.UseRightWall And (renderWall = 1 Or renderWall = 2) Then
            Dim w2 As New encapWall(thisSection.GetWallSection(1, p3), arrayRefs, thisSection.MyWallIndex(1), Nothing, thisSection.Staging(1).MyWall, thisSection.Staging(1).Wres)
            ' The right wall reads the last two polylines, so it works whether or not the left
            ' surface is in the list.
            Dim wallTopLeft As sVertexType = surflist(surflist.Count - 2).getLastVertex
            Dim wallBottomLeft As sVertexType = surflist(surflist.Count - 2).vertex(surflist(surflist.Count - 2).maxVertex - 1)
            Dim wallTopRight As sVertexType = surflist(surflist.Count - 1).vertex(0)
            Dim wallBottomRight As sVertexType = surflist(surflist.Count - 1).vertex(1)
            w2.setSurfaceElevations(wallTopLeft.y, wallTopRight.y, wallBottomLeft, wallBottomRight)

            'Render wall
            If prj.settings.flagRenderWallDecorations Then
                tempentities.addSimpleBlock(w2.renderDecorations(prj.settings.baseTxtHt, "GROUND_HATCH"))
            End If
            w2.render(prj.entities, Me, True, False)
            Dim namePos As New sVertexType((w2.thisWallInstance.X + (w2.thisWall.W / 2)),
                                           w2.thisWallInstance.Top - w2.thisWallInstance.L - (prj.settings.baseTxtHt * 3), 0)
            w2.renderNameProkat(prj, Me, prj.settings.baseTxtHt, 0, namePos, True, 1, p3)
            'Add pressures
            If thisSection.IsCalculated And flagRenderDiagrams Then
                Dim vars As Double = thisSection.ProjectInfo.Right - w2.thisWallInstance.X
                Dim cutoffExtraLength As Double = 0
                If prj.settings.settingDiagramRenderAfterCutoff Then
                    cutoffExtraLength = prj.settings.settingCutOffDistance
                End If

                ' Diagrams for the right wall start past its far face, plus the cut-off when
                ' configured, and use the space up to the project's right boundary.
                renderedPressuresTotalWidth = renderPressures(prj, w2, New sVertexType(w2.thisWallInstance.X + w2.thisWall.W + cutoffExtraLength, w2.thisWallInstance.Top, 0),
                                                vars, indx, True) + cutoffExtraLength
            End If
        End If
        'RENDER COMBINED GEOMETRIES
        If prj.settings.flagRenderWallDecorations Then
            ' The decoration block is named per stage, so each stage index gets its own block
            ' definition in the project.
            Dim blckName As String = "walldecor_" + indx.ToString
            prj.addBlockDefinition(blckName, tempentities)
            Dim bref As New sBlockReference()
            bref.blockName = blckName
            bref.layer = "GROUND_HATCH"
            prj.entities.addBlockRef(bref)
        End If
        ' Abs keeps the reported width non-negative.
        Return Math.Abs(renderedPressuresTotalWidth)
    End Function
    Friend Function renderSlopes(ByVal prj As classProject, ByVal indx As Integer)
        ' Entities go straight into the project collection; the function returns no value.
        Dim renderSurface As classEntitiesCollection = prj.entities
        Dim txtSize As Double = prj.settings.baseTxtHt
        Dim dimOffset As Double = 3 * txtSize
        'Get surface vertexes======================================================
        Dim SurfacePolyline1 As New sPolylineType(layerName_Surfaces)
        For Each surfPoint As ModMain.Dpoint In thisSection.Stages(indx).SurfaceL
            SurfacePolyline1.addVertex(New sVertexType(surfPoint.X, surfPoint.Y, 0))
        Next
        '===========================================================================

        'Get Wall Top Elevation to set dimension height ============================
        Dim wallTopSurfaceY As Double = thisSection.Staging(0).MyWall.Top
        '===========================================================================

        'Render slope elevations====================================================
        For surfaceVertexI As Integer = 0 To SurfacePolyline1.maxVertex - 1
            ' Each dimension spans one segment of the left surface, from vertex i to vertex i+1,
            ' type 2 and offset minus 3 text heights.
            Dim enPoint As New sVertexType(SurfacePolyline1.vertex(surfaceVertexI + 1).x, wallTopSurfaceY, 0)
            Dim staPoint As New sVertexType(SurfacePolyline1.vertex(surfaceVertexI).x, wallTopSurfaceY, 0)
            renderSurface.addLinearDimension(New sLinearDimension(enPoint, staPoint, 2, -dimOffset, txtSize, layerName_Dimensions))
        Next

    End Function

    ''' <summary> Gets a list of polyline object of the surfaces 1 to n. The list has at least 2 vertexes
    ''' and till number of number of the sections 'thisSection.nstages'.
    ''' <para> Furthermore, appropriate translations of the first vertex of each
    ''' polyline line as defined by 'xu, yu' input are return as input based input ordinates, while
    ''' the extreme point of this surface section are arrowheaded and optionally dimensioned.
    ''' Only one axis of the ordinate (either 'xu' or 'yu') should be specified.
    ''' Alternatively, uniform polyline spacing can be defined and other flags
    ''' can be set as specified by input to develop more advances joint surface section plots. </para></summary>
    Friend Function renderSurface(ByVal prj As classProject, ByVal indx As Integer) As List(Of sPolylineType)
        Dim surfaceEntities As classEntitiesCollection = prj.entities
        'BASIC surface reading===========================================================
        Dim allsurfaces As New List(Of sPolylineType)
        ' The left surface (SurfaceL) enters the list only when the left wall is rendered, so
        ' index 0 is the left polyline or else the right one; callers index by position with this
        ' in mind.
        Dim surfPolyline1 As New sPolylineType(layerName_Surfaces)

        For Each surfPoint As ModMain.Dpoint In thisSection.Stages(indx).SurfaceL
            surfPolyline1.addVertex(New sVertexType(surfPoint.X, surfPoint.Y, 0))
        Next

        Dim surfPolyline2 As New sPolylineType(layerName_Surfaces)
        For Each surfPoint As ModMain.Dpoint In thisSection.Stages(indx).SurfaceR
            surfPolyline2.addVertex(New sVertexType(surfPoint.X, surfPoint.Y, 0))
        Next

        ' Order in the list: left surface if rendered, then the right surface of the main stage,
        ' then the right wall's outer surface when it is used and rendered.
        If prj.settings.flagProfileRenderLeftWall Then allsurfaces.Add(surfPolyline1)

        'Add surface to entities collection
        allsurfaces.Add(surfPolyline2)


        'Render right surface if is active==============================================
        If thisSection.UseRightWall And prj.settings.flagProfileRenderRightWall Then
            Dim surfPolyline3 As New sPolylineType(layerName_Surfaces)
            For Each surfPoint As ModMain.Dpoint In thisSection.StagesR(indx).SurfaceR
                surfPolyline3.addVertex(New sVertexType(surfPoint.X, surfPoint.Y, 0))
            Next
            allsurfaces.Add(surfPolyline3)
        End If
        '================================================================================

        '1st CUTOFF==================================================================
        Dim cutOffDist As Double = prj.settings.settingCutOffDistance
        Dim cutOffAct As Boolean = prj.settings.flagCutOff
        Dim allsurfaces2 As New List(Of sPolylineType) 'Temp list storing the cut polylines
        Dim refX As Double

        If cutOffAct Then
            ' Only the first two polylines are cut, and with cut-off active the result holds just
            ' their two kept fragments.
            For i As Integer = 0 To 1
                Dim thisPolyline As sPolylineType = allsurfaces(i)
                Dim diff1 As Double = thisPolyline.vertex(thisPolyline.vertex.Count - 1).x
                If i = 0 Then
                    'gia aristera kommpa 
                    refX = diff1 - cutOffDist
                Else
                    ' The first polyline is cut cutOffDist before its last vertex and the second
                    ' cutOffDist after its first vertex: a left surface ending at x = 0 with
                    ' cut-off 5 is cut at x = -5.
                    refX = thisPolyline.vertex(0).x + cutOffDist
                End If

                ' Vertical cutting line from y = -100 to 100; surfaces outside that range are not
                ' split.
                Dim priza As New slineType(refX, -100, refX, 100, "0")
                'ta trimaxa
                Dim thisArray As List(Of sPolylineType) = thisPolyline.splitByLine(priza)

                'Add each cut polyline to temporary array
                Dim enafragma As sPolylineType
                ' The kept piece is the one next to the wall: the last fragment of the left
                ' polyline, the first of the right.
                If i = 0 Then
                    enafragma = thisArray(thisArray.Count - 1)
                Else
                    enafragma = thisArray(0)
                End If
                If enafragma.maxVertex > 1 Then
                    'i should like to know when this happens
                End If

                allsurfaces2.Add(enafragma)
            Next

            allsurfaces = allsurfaces2
        End If
        '=================================================================================
        If cutOffAct Then
            allsurfaces = allsurfaces2
        End If

        'Loop through all surfaces renaming color to 'surface'/ byLayer, and add to entities===========
        Dim hatchSpacing As Double = prj.settings.baseTxtHt / 5
        For Each polyline1 As sPolylineType In allsurfaces
            surfaceEntities.addPolyline(polyline1)
            For Each v As sVertexType In polyline1.vertex
            Next
        Next
        '=================================================================================================
        Return allsurfaces
    End Function

    Friend Function renderWaterLevels(ByVal blck As classEntitiesCollection, ByVal surfaces As List(Of sPolylineType),
                                        ByVal indx As Integer, ByVal textSize As Double) As List(Of sPolylineType)
        Dim smallTextSize As Double = textSize * 0.6
        ' Water elevations for this stage: Z of record 0 for the left side, Zexc of record 0 as
        ' the alternative right-side level.
        Dim Lwater As Double = thisSection.Water(0, indx).Z
        Dim Lexcess As Double = thisSection.Water(0, indx).Zexc
        Dim Rwater As Double
        Dim hasRightWater As Boolean = False
        ' A section with at least one wall reported by GetNumberOfWalls uses record 1 for the
        ' right water level; otherwise the right line uses Zexc.
        If thisSection.GetNumberOfWalls > 0 Then Rwater = thisSection.Water(1, indx).Z : hasRightWater = True

        'LEFTmost and RIGHTmost VERTEX of Left Surface
        Dim LLleft As Double = surfaces(0).vertex(0).x
        ' Each water line spans the full x range of its surface polyline, from vertex 0 to vertex
        ' maxVertex, with a water marker at its midpoint.
        Dim LLright As Double = surfaces(0).vertex(surfaces(0).maxVertex).x

        Dim waterline As New slineType(LLleft, Lwater, LLright, Lwater, layerName_Water)
        blck.addLine(waterline)
        renderElevationMarker(blck, waterline.getMidPoint(), smallTextSize, ELEVMARKERSTYLE_WATER_TEXTRIGHT, layerName_Water)

        'LEFTmost and RIGHTmost VERTEX of Right Surface
        Dim RLleft As Double = surfaces(1).vertex(0).x
        Dim RLright As Double = surfaces(1).vertex(surfaces(1).maxVertex).x

        If hasRightWater Then

            Dim waterlineR As New slineType(RLleft, Rwater, RLright, Rwater, layerName_Water)
            blck.addLine(waterlineR)
            renderElevationMarker(blck, waterlineR.getMidPoint(), smallTextSize, ELEVMARKERSTYLE_WATER_TEXTRIGHT, layerName_Water)
        Else
            Dim waterlineR As New slineType(RLleft, Lexcess, RLright, Lexcess, layerName_Water)
            blck.addLine(waterlineR)
            renderElevationMarker(blck, waterlineR.getMidPoint(), smallTextSize, ELEVMARKERSTYLE_WATER_TEXTRIGHT, layerName_Water)
        End If

        ' The third surface, when present, gets a line at the left water level.
        If surfaces.Count = 3 Then
            Dim SurfaceLeft3 As Double = surfaces(2).vertex(0).x
            Dim SurfaceRight3 As Double = surfaces(2).vertex(surfaces(2).maxVertex).x
            Dim waterline3 As New slineType(SurfaceLeft3, Lwater, SurfaceRight3, Lwater, layerName_Water)

            blck.addLine(waterline3)

            renderElevationMarker(blck, waterline3.getMidPoint(), smallTextSize, ELEVMARKERSTYLE_WATER_TEXTRIGHT, layerName_Water)

        End If

        ' Lines go into blck; the function returns Nothing.
        Return Nothing
    End Function

    Friend Function renderBoring(ByVal blck As classEntitiesCollection, ByRef insertPnt As sVertexType, ByVal baseTxtHt As Double, ByVal indx As Integer) As sHatchType
        ' The boring chosen by the section's BoringIndex gives the layer elevations, soils and
        ' name.
        Dim boring As Boring = arrayRefs.rBorings(thisSection.BoringIndex)
        Dim boringLength As Double = baseTxtHt * 17
        Dim insertVertex As New sVertexType(insertPnt.x, boring.Z, 0)
        Dim currentY As Double = insertVertex.y
        ' Index i holds the thickness of layer i (layers are 1-based); index 0 is unused.
        Dim deltaLayers(boring.Nlayers() + 1) As Double

        ' Each thickness is top of layer i minus top of layer i+1; the last layer runs down to
        ' baseY. For tops 0, -3 and -7 with baseY -20 the thicknesses are 3, 4 and 13.
        For i As Integer = 1 To boring.Nlayers - 1
            deltaLayers(i) = boring.MyLayers(i).EL - boring.MyLayers(i + 1).EL
        Next
        deltaLayers(boring.Nlayers()) = boring.MyLayers(boring.Nlayers()).EL - baseY

        For layerI As Integer = 1 To boring.Nlayers()
            'Draw the layers  
            Dim b As sHatchType = blck.addFilledRectangle(insertVertex.x, boring.MyLayers(layerI).EL, boringLength, -deltaLayers(layerI), layerName_Walls)
            b.isSolid = True
            b.drawBoundary = True
            b.textureScale = 0.7
            b.fillColor = sg_helper.getClosestDXFcolorByRGB(arrayRefs.rSoils(boring.MyLayers(layerI).LayerIndx).Color)

            ' The soil name is written in a one-column table at the top of its layer, without
            ' lines or background.
            Dim infoText As New sTable(New sVertexType(insertVertex.x, boring.MyLayers(layerI).EL, 0), baseTxtHt, boringLength, 1,
                                           arrayRefs.rSoils(boring.MyLayers(layerI).LayerIndx).Name, layerName_Dimensions, 7)
            infoText.drawLines = False
            infoText.clearBack = False
            blck.addTable(infoText)

        Next
        ' The boring name is centred under the column, one unit above baseY.
        Dim boringLabel As New sTextType(boring.Name, insertVertex.x + (boringLength / 2), baseY + 1, CSng(baseTxtHt * 2), 0)
        boringLabel.alignment = sTextType.alignConst.Bottom_Middle
        blck.addLabel(boringLabel)
        Return Nothing
    End Function

    'slightly modified code for rendering infotable
    Friend Function renderInfoTable(ByVal blck As classEntitiesCollection, ByRef insertPnt As sVertexType, ByVal txtHt As Double, ByVal totalWidth As Integer) As sTable
        ' Two-column table on the dimensions layer with background colour 2 at alpha 150, filled
        ' with fixed label/value rows and added to blck.
        Dim infoText As sTable = New sTable(insertPnt, txtHt, totalWidth, 2, Nothing, layerName_Dimensions, 7)
        infoText.backColor = 2
        infoText.backAlpha = 150
        infoText.addRow(New String() {"Concrete code:", "EC2-German Annex/1.5"})
        infoText.addRow(New String() {"Steel Code", "German Kati"})
        infoText.addRow(New String() {"Non Linear", "Assumption: ESP"})
        infoText.addRow(New String() {"Lorem Ipsum", "Test Values"})
        infoText.addRow(New String() {"Some value", "11.2 km/h"})
        infoText.addRow(New String() {"Warp Speed", "2.3"})
        infoText.addRow(New String() {"Phasers", "Stun"})

        blck.addTable(infoText)
        Return infoText
    End Function


    '-------------
    Friend Function renderElevationAxis(ByRef blck As classEntitiesCollection,
                                            ByRef insPnt As sVertexType, ByVal txtHt As Double,
                                            ByVal layerName As String, ByVal style As Integer)
        ' Any style other than 0 or 1 falls back to 0.
        If style < 0 Or style > 1 Then style = 0
        ' The axis runs from one unit above the project top down to baseY.
        Dim Y_top As Double = thisSection.ProjectInfo.Top + 1
        Dim Y_bottom As Double = baseY
        Dim topI As sVertexType = New sVertexType(insPnt.x, Y_top, 0)
        Dim bottomI As sVertexType = New sVertexType(topI.x, Y_bottom, 0)
        Dim Yaxis As New slineType(topI, bottomI, layerName)
        Dim tickSize As Double = 2 * txtHt
        Dim elevationAxisLabel As String
        ' The title follows the unit system: 1 is feet, 2 meters, other values give no unit.
        Select Case getUnitSystem()
            Case 1 : elevationAxisLabel = ("Elevation (feet)")
            Case 2 : elevationAxisLabel = ("Elevation (meters)")
            Case Else : elevationAxisLabel = ("Elevation")
        End Select

        Select Case style
            Case 0
                ' Style 0 (left axis) draws ticks to the right and labels to the left; the axis
                ' line is offset by 0.15 of a tick.
                blck.addLine(Yaxis.calcOffset(-tickSize * 0.15))
                ' One tick per whole elevation from the top down; multiples of 5 get a full tick
                ' and a number, others half a tick. From 11 down, 10 and 5 are labelled; VB Mod
                ' gives 0 for -5, so negative multiples are labelled too.
                For y As Integer = CInt(topI.y) To CInt(bottomI.y) Step -1
                    Dim roofIterationOffset As Double
                    If y Mod 5 = 0 Then
                        roofIterationOffset = tickSize
                        ' Str leaves a leading space for positive numbers; CenterRight alignment
                        ' ends the label half a text height left of the axis.
                        Dim marksLabels As New sTextType(Str(y), topI.x - txtHt * 0.5, y - txtHt / 2, CSng(txtHt), 0, layerName, "ByLayer")
                        marksLabels.alignment = sTextType.alignConst.CenterRight
                        blck.addLabel(marksLabels)
                    Else
                        roofIterationOffset = tickSize / 2
                    End If
                    Dim marksMark As New slineType(topI.x, y, topI.x + roofIterationOffset, y, layerName)
                    blck.addLine(marksMark)
                Next
                ' The title is rotated 90 degrees, four text heights outside the axis, halfway
                ' between top and bottom.
                Dim elevationNameLabel As New sTextType(elevationAxisLabel, topI.x - txtHt * 4, topI.y + (baseY - Y_top) / 2, CSng(txtHt), 90, layerName, "ByLayer")
                elevationNameLabel.alignment = sTextType.alignConst.Bottom_Middle
                blck.addLabel(elevationNameLabel)
            Case 1
                ' Style 1 (right axis) mirrors style 0: ticks point left, labels sit right, title
                ' rotated 270 degrees.
                blck.addLine(Yaxis.calcOffset(tickSize * 0.15))
                For y As Integer = CInt(topI.y) To CInt(bottomI.y) Step -1
                    Dim roofIterationOffset As Double
                    If y Mod 5 = 0 Then
                        roofIterationOffset = tickSize
                        Dim marksLabels As New sTextType(Str(y), topI.x + txtHt * 0.5, y - txtHt / 2, CSng(txtHt), 0, layerName, "ByLayer")
                        blck.addLabel(marksLabels)
                    Else
                        roofIterationOffset = tickSize / 2
                    End If
                    Dim marksMark As New slineType(topI.x, y, topI.x - roofIterationOffset, y, layerName)
                    blck.addLine(marksMark)
                Next
                Dim elevationNameLabel As New sTextType(elevationAxisLabel, topI.x + txtHt * 4.5, topI.y + (baseY - Y_top) / 2, CSng(txtHt), 270, layerName, "ByLayer")
                elevationNameLabel.alignment = sTextType.alignConst.Bottom_Middle
                blck.addLabel(elevationNameLabel)

        End Select

    End Function

    ''' <summary> Renders the ground </summary>
    Friend Function renderGround(ByVal blck As classEntitiesCollection, ByVal indx As Integer) As sHatchType


        ' Closed outline of all soil: down to baseY under the first left-surface point, along the
        ' left surface, around the left wall's toe, along the right surface, around the right
        ' wall's toe if present, then back down to baseY.
        Dim soil As New sHatchType(layerName_Ground)
        'Start from the 1st point of the surface and make a rectangle beyond the screen
        'SOIL OUTLINE CONSTRUCTION
        soil.addVertex(New sVertexType(thisSection.Stages(indx).SurfaceL(0).X, baseY, 0))
        'Points of left surface
        For Each surfPoint As ModMain.Dpoint In thisSection.Stages(indx).SurfaceL
            soil.addVertex(New sVertexType(surfPoint.X, surfPoint.Y, 0))
        Next
        'Entry bottom left of left wall
        soil.addVertex(New sVertexType(thisSection.Staging(0).MyWall.X, thisSection.Staging(0).MyWall.Top - thisSection.Staging(0).MyWall.L, 0))
        ' Both bottom corners of the left wall are added so the outline passes under the wall
        ' width instead of through it.
        soil.addVertex(New sVertexType(thisSection.Staging(0).MyWall.X + thisSection.Staging(0).MyWall.W, thisSection.Staging(0).MyWall.Top - thisSection.Staging(0).MyWall.L, 0))
        'Points of right surface
        For Each surfPoint As ModMain.Dpoint In thisSection.Stages(indx).SurfaceR
            soil.addVertex(New sVertexType(surfPoint.X, surfPoint.Y, 0))
        Next

        'is right wall present
        If thisSection.UseRightWall Then
            soil.addVertex(New sVertexType(thisSection.Staging(1).MyWall.X, thisSection.Staging(1).MyWall.Top - thisSection.Staging(1).MyWall.L, 0)) 'Exit bottom of right wall
            soil.addVertex(New sVertexType(thisSection.Staging(1).MyWall.X + thisSection.Staging(1).MyWall.W, thisSection.Staging(1).MyWall.Top - thisSection.Staging(1).MyWall.L, 0))
            For Each surfPoint As ModMain.Dpoint In thisSection.StagesR(indx).SurfaceR
                soil.addVertex(New sVertexType(surfPoint.X, surfPoint.Y, 0))
            Next
            ' The outline closes at baseY below the last point of the outermost surface: the right
            ' wall's outer surface when present, otherwise the main right surface.
            soil.addVertex(New sVertexType(thisSection.StagesR(indx).SurfaceR(thisSection.StagesR(indx).SurfaceR.Length - 1).X, baseY, 0))
        Else
            soil.addVertex(New sVertexType(thisSection.Stages(indx).SurfaceR(thisSection.Stages(indx).SurfaceR.Length - 1).X, baseY, 0))
        End If

        'Final points to close the outline of the soil
        soil.closed = True
        soil.drawBoundary = False
        soil.isSolid = True
        Dim boring As Boring = arrayRefs.rBorings(thisSection.BoringIndex)
        ' The base fill uses the colour of MyLayers(1), the first of layers 1 to Nlayers that
        ' renderBoring draws; the split loop below recolours the bands.
        soil.fillColor = sg_helper.getClosestDXFcolorByRGB(arrayRefs.rSoils(boring.MyLayers(1).LayerIndx).Color)
        soil.color = soil.fillColor

        Dim hatches As New List(Of sPolylineType)
        hatches.Add(soil)
        ' The outline is split at each layer boundary in turn. Pieces beyond index 0 take the
        ' colour of layer i and are drawn at the start of the next pass; piece 0 takes layer i+1's
        ' colour and is split again, so splitByLine must return the part still to be divided
        ' first.
        For i As Integer = 1 To boring.Nlayers - 1
            For j As Integer = 1 To hatches.Count - 1
                Dim h As New sHatchType(hatches(j))
                h.fillColor = hatches(j).color
                h.closed = True
                blck.addHatch(h)
            Next
            'Find intersection of layer to draw
            Dim hatchPriza As New slineType(-100, boring.MyLayers(i + 1).EL, 100, boring.MyLayers(i + 1).EL)
            Dim firstPL As sPolylineType = hatches(0)
            hatches.Clear()
            hatches = firstPL.splitByLine(hatchPriza)
            For k As Integer = 1 To hatches.Count - 1
                hatches(k).color = sg_helper.getClosestDXFcolorByRGB(arrayRefs.rSoils(boring.MyLayers(i).LayerIndx).Color)
            Next
            hatches(0).color = sg_helper.getClosestDXFcolorByRGB(arrayRefs.rSoils(boring.MyLayers(i + 1).LayerIndx).Color)
        Next
        ' Pieces left after the last split, including the deepest, are drawn here; a boring with
        ' one layer draws only the unsplit outline.
        For i As Integer = 0 To hatches.Count - 1
            Dim h As New sHatchType(hatches(i))
            h.fillColor = hatches(i).color
            h.closed = True
            blck.addHatch(h)
        Next

        Return soil
    End Function

    ''' <summary> Render Wall elements and updates Hashtables 
    ''' size information (wallElementsEndPos, wallElementsStartPos) </summary>
    Friend Function renderWallElements(ByVal prj As classProject, ByVal indx As Integer)

        'Render wall elements
        If thisSection.WallElements IsNot Nothing Then
            For Each wEl As WallElement In thisSection.WallElements
                'Rendering left/right activity control for each element
                '1. Left
                If wEl.WallIndex = 0 And prj.settings.flagProfileRenderLeftWall Then
                    'fine
                    'Insert: 2. Right
                ElseIf wEl.WallIndex = 1 And prj.settings.flagProfileRenderRightWall Then
                    'fine
                Else 'Skip if not both right/left flag is not enabled
                    GoTo NextWallElement
                End If

                'Rendering activity control==========================================
                If wEl.IsActive(indx) = True Or prj.settings.flagRenderInactiveSupports Then
                    'fine
                Else
                    GoTo NextWallElement
                End If

                Dim justactivated As Boolean = False
                'Check if the support was just activated
                If indx > 0 Then
                    ' An element counts as just activated when inactive on the previous stage;
                    ' stage 0 never qualifies.
                    If wEl.IsActive(indx - 1) = False And prj.settings.flagRenderJustActivated = True Then
                        justactivated = True
                    End If
                End If

                ' The wall section for the element can change per stage, through
                ' WallProperty(indx).
                Dim w As New encapWall(arrayRefs.rWallSections(wEl.WallProperty(indx)),
                                       arrayRefs, wEl.WallProperty(indx), wEl, thisSection.MyWall(wEl.WallIndex), thisSection.WallResult(wEl.WallIndex))
                w.render(prj.entities, Me, wEl.IsActive(indx), justactivated)
NextWallElement:
            Next
        End If

    End Function


    ''' <summary> Render Supports </summary>
    Friend Function renderSupports(ByVal prj As classProject, ByVal indx As Integer, ByVal cutOffDist As Double, ByVal LwallX As Double, ByVal RwallX As Double, ByRef P3 As Project3D_Deep) As Boolean


        'Render supports
        Dim i As Integer = 0
        Dim txtSize As Double = prj.settings.baseTxtHt
        ' Supports are visited in list order and i counts each one, including skipped ones, so
        ' block names match list positions.
        For Each sup As encapSupport In supportsList
            'Before render checks if we need to render that item (justactivated request.)
            Dim supPos As sVertexType = New sVertexType(sup.thisSupport.X, sup.thisSupport.Z, 0)

            'Render inactive supports
            If prj.settings.flagRenderInactiveSupports Or sup.isActive(indx) Then
                'fine

                'Check if the support was just activated
                Dim justactivated As Boolean = False
                ' Just activated means inactive on the previous stage, with the matching setting
                ' on; stage 0 never qualifies.
                If indx > 0 And sup.isActive(indx - 1) = False And prj.settings.flagRenderJustActivated = True Then justactivated = True

                'Rendering left/right activity control for each element
                '1. Left
                If sup.thisSupport.WallIndex = 0 And prj.settings.flagProfileRenderLeftWall _
                    Or sup.thisSupport.WallIndex = 1 And prj.settings.flagProfileRenderRightWall _
                    Or sup.thisSupport.WallIndex + sup.thisSupport.WallIndexEnd = 1 Then
                    'fine

                Else 'Skip if not both right/left flag is not enabled
                    GoTo NextSupport
                End If

                'Rendering activity control==========================================
                Dim partLF As Double = 0
                Dim supStyle As Integer
                Dim showElevation As Boolean = False
                ' For props, supStyle 2 draws the full span between walls. Style 0 (left only)
                ' measures partLF from the left wall face to the prop start; style 1 (right only)
                ' measures it from the prop's far end to the right wall. partLF shortens the
                ' cut-off passed to render.
                If sup.thisSupport.Type = 1 Or sup.thisSupport.Type = 3 Then 'Prop or Multiprop
                    If prj.settings.flagProfileRenderLeftWall And prj.settings.flagProfileRenderRightWall Then
                        supStyle = 2
                    ElseIf prj.settings.flagProfileRenderLeftWall Then
                        supStyle = 0
                        partLF = sup.thisSupport.X - LwallX
                    ElseIf prj.settings.flagProfileRenderRightWall Then
                        supStyle = 1
                        partLF = RwallX - sup.thisSupport.Lfree - sup.thisSupport.X
                    End If
                    ' A spanning prop seen from its far end gets an elevation: for example a prop
                    ' starting at the right wall (index 1) shown with only the left wall (style
                    ' 0).
                    If Not supStyle = 2 Then If Not supStyle = sup.thisSupport.WallIndex And sup.thisSupport.WallIndex + sup.thisSupport.WallIndexEnd = 1 Then showElevation = True
                End If

                Dim myBlck As New classEntitiesCollection
                Dim blockName_ As String = ""
                If justactivated Then
                    blockName_ = "_j"
                    myBlck.blockLayer = layerName_JustActive
                Else blockName_ = ""
                    If sup.isActive(indx) Then
                        myBlck.blockLayer = layerName_SupportActive
                    Else
                        myBlck.blockLayer = layerName_SupportInactive
                    End If
                End If
                ' Block names are Support_ plus the list index, with _j for just activated: the
                ' third support just activated gives Support_2_j.
                Dim supportBlockName As String = "Support_" + i.ToString + blockName_
                ' render fills myBlck and returns a reference; when it returns Nothing, no block
                ' or label is added for that support.
                Dim suppRef As sBlockReference = sup.render(myBlck, Me, indx, prj.settings.flagRenderJustActivated, cutOffDist - partLF, showElevation, P3)
                If suppRef IsNot Nothing Then
                    suppRef.blockName = supportBlockName
                    prj.addBlockDefinition(supportBlockName, myBlck)
                    prj.entities.addBlockRef(suppRef)

                    Dim labelHt As Double = txtSize * 0.7
                    Dim labelOffset As Double = labelHt * 2
                    Dim labelPlacementAngle As Double = 0
                    Dim supportElevationOffset As Double = sup.getSupportHeight(Me) / 2
                    Dim isRightBound As Boolean = False  'Use this to trick voffset of labels
                    Dim LabelText As String
                    Dim suplab As Double = sup.thisSupport.S
                    ' Spacing other than 1 is appended to the name, for example name/2.5; multirow
                    ' props show the name alone.
                    If suplab = 1 Or sup.thisSupport.Type = 3 Then LabelText = sup.getName(Me) Else LabelText = String.Format(sup.getName(Me) + "/{0:0.##}", suplab)
                    Dim supportlabelPos As sVertexType
                    If sup.thisSupport.Type = 0 Then  'is tieBack
                        Dim parIsLFix As Boolean = False, parIsLFree As Boolean = False 'Is tieback length partially cut?
                        Dim partAngle As Double, partWall As Double
                        Dim partFlag As Boolean
                        ' Tieback labels sit along the tie at the drawn length from
                        ' calcTiebackCutLength, below the line by twice the label height.
                        Dim res As Double = sup.calcTiebackCutLength(cutOffDist, partAngle, partWall, partFlag, parIsLFix, parIsLFree)

                        supportlabelPos = supPos.themA_deg(-sup.thisSupport.Angle + 270, res)

                        supportElevationOffset = -supportElevationOffset - labelHt * 2
                        If suplab = 1 Then LabelText = sup.getName(Me) Else LabelText = String.Format(sup.getName(Me) + "/{0:0.##}", suplab)
                        ' Ties steeper than 90 degrees rotate the label by -180 degrees and
                        ' right-align it, so it keeps the same reading direction.
                        If sup.thisSupport.Angle > 90 Then
                            labelPlacementAngle = sup.thisSupport.Angle - 180
                            isRightBound = True
                        Else
                            labelPlacementAngle = sup.thisSupport.Angle
                        End If

                    ElseIf sup.thisSupport.Type = 2 Then 'is Raker

                        If sup.thisSupport.WallIndex = 1 Then isRightBound = True
                        ' A raker label sits at the smaller of the cut-off measured along the
                        ' raker and Lfree: cut-off 5 at 60 degrees gives 10, so Lfree 8 is used.
                        Dim rakerProjection As Double = Math.Min(Math.Abs(cutOffDist / Math.Cos((Math.PI * sup.thisSupport.Angle) / 180)), sup.thisSupport.Lfree)
                        supportlabelPos = supPos.themA_deg(-sup.thisSupport.Angle + 270, rakerProjection)
                        If sup.thisSupport.Angle > 90 Then
                            labelPlacementAngle = sup.thisSupport.Angle + 180
                            ' The vertical label offset is divided by the absolute cosine so it
                            ' stays the same measured along the slope.
                            supportElevationOffset = supportElevationOffset / Math.Abs(Math.Cos((Math.PI * sup.thisSupport.Angle) / 180))
                            If Not supStyle = 2 Then isRightBound = True
                        Else
                            labelPlacementAngle = sup.thisSupport.Angle
                            supportElevationOffset = supportElevationOffset / Math.Abs(Math.Cos((Math.PI * sup.thisSupport.Angle) / 180))
                            If Not supStyle = 2 Then isRightBound = False
                        End If

                    ElseIf sup.thisSupport.Type = 1 Or sup.thisSupport.Type = 3 Then 'Is prop

                        ' A prop label sits at the wall face plus the smaller of cut-off and Lfree
                        ' for one-sided views, or one label offset right of the support point with
                        ' both walls.
                        If supStyle = 0 Then
                            isRightBound = True
                            supportlabelPos = New sVertexType(LwallX + Math.Min(cutOffDist, sup.thisSupport.Lfree), supPos.y, 0)
                        ElseIf supStyle = 1 Then
                            supportlabelPos = New sVertexType(RwallX - Math.Min(cutOffDist, sup.thisSupport.Lfree), supPos.y, 0)
                        Else
                            supportlabelPos = New sVertexType(supPos.x + labelOffset, supPos.y, 0)
                        End If

                    Else 'is Dirt anchor
                        If sup.thisSupport.WallIndex = 1 Then isRightBound = True
                        ' Other types are labelled at the support point, right-aligned when on the
                        ' right wall.
                        supportlabelPos = supPos.clone
                    End If
                    ' The label is centred vertically on the elevation offset by adding half its
                    ' height.
                    Dim labelVoffset As Double = supportElevationOffset + (labelHt / 2)
                    If prj.settings.settingShowSupportLabels Then
                        Dim supLabel As New sTextType(LabelText, supportlabelPos.x, supportlabelPos.y + labelVoffset, CSng(labelHt), CSng(labelPlacementAngle), layerName_SupportActive, "ByLayer")
                        If isRightBound Then supLabel.alignment = sTextType.alignConst.CenterRight
                        prj.entities.addLabel(supLabel)
                    End If
                End If
            End If
NextSupport:
            i += 1
        Next
        Return Nothing
    End Function

    ''' <summary> Render an ELevation marker for a given position. </summary>
    Friend Function renderElevationMarker(ByRef blck As classEntitiesCollection, ByVal insertionPnt As sVertexType, ByVal txtHt As Double, ByVal style As Integer, ByVal layerName As String)
        Dim fill As Boolean = False
        Dim General_Fill As Boolean = False
        Dim textRight As Boolean = False
        Dim renderTriangle As Boolean = True
        'supportsStyle uses 0, 1
        'Water levels use 0
        Select Case style
            Case ELEVMARKERSTYLE_WATER_TEXTRIGHT
                General_Fill = True
                fill = True
            Case ELEVMARKERSTYLE_SIMPLE_TEXTLEFT
                textRight = True
            Case ELEVMARKERSTYLE_NOTRIANGLE_TEXTLEFT
                textRight = True
                renderTriangle = False
            Case ELEVMARKERSTYLE_NOTRIANGLE_TEXTRIGHT
                renderTriangle = False
            Case ELEVMARKERSTYLE_WATER_TEXTLEFT
                textRight = True : General_Fill = True
                fill = True
            Case ELEVMARKERSTYLE_SIMPLE_TEXTRIGHT
        End Select


        Dim lowerleggoBlck As sSimpleBlock = New sSimpleBlock(layerName, "ByLayer")

        ' Triangle corners sit 2.5 text heights from the point, at -45 and 45 degrees.
        Dim triangleside As Double = txtHt * 2.5
        Dim insertVertex As sVertexType = New sVertexType(insertionPnt.x, insertionPnt.y, 0)
        Dim leftVertex As sVertexType = insertVertex.themA_deg(-45, triangleside)
        Dim rightVertex As sVertexType = insertVertex.themA_deg(45, triangleside)
        Dim triangleDistanceText As slineType
        ' The level line runs between the triangle corners and is extended 3.5 text heights on the
        ' text's side.
        If textRight Then
            triangleDistanceText = New slineType((leftVertex.x - (txtHt * 3.5)), insertionPnt.y, rightVertex.x, insertionPnt.y, "0")
        Else

            triangleDistanceText = New slineType(leftVertex.x, insertionPnt.y, rightVertex.x + (txtHt * 3.5), insertionPnt.y, "0")
        End If

        'Last cross line
        lowerleggoBlck.addEntity(triangleDistanceText, False)
        If Not renderTriangle Then
            Dim lastCrosLine As slineType = New slineType(insertionPnt.x, insertionPnt.y - txtHt / 2, insertionPnt.x, insertionPnt.y + txtHt / 2, "0")
            lowerleggoBlck.addEntity(lastCrosLine, False)
        End If

        'TRIANGLE
        If renderTriangle Then
            Dim tri As New sPolylineType()
            tri.addVertex(insertVertex)
            tri.addVertex(leftVertex)
            tri.addVertex(rightVertex)
            tri.closed = True
            If fill Then
                Dim triHatch As New sHatchType(tri)
                If General_Fill Then triHatch.fillColor = 4
                triHatch.drawBoundary = True
                lowerleggoBlck.addEntity(triHatch, False)
            End If

            lowerleggoBlck.addEntity(tri, False)
        End If

        Dim displayedElevationText As sTextType
        ' Elevation text is rounded to two decimals with an explicit sign: 3.456 gives " +3.46",
        ' -2.1 gives " -2.10", and 0 gives " +0.00".
        displayedElevationText = New sTextType(String.Format(" {0:'+'0.00;'-'0.00}", Math.Round(insertionPnt.y, 2)), insertVertex.x + txtHt, insertVertex.y + (txtHt * 0.3), CSng(txtHt), 0)
        If textRight Then
            ' Left-side text ends 1.5 text heights left of the point; right-side text starts one
            ' text height right of it.
            displayedElevationText.insertP.x = insertVertex.x - txtHt * 1.5
            displayedElevationText.alignment = sTextType.alignConst.CenterRight
        End If
        lowerleggoBlck.addEntity(displayedElevationText, False)
        blck.addSimpleBlock(lowerleggoBlck)


        'GROUND SYMBOL===========================================================================

        Dim holderSimpleBlock As New sSimpleBlock(layerName)

        ' Water markers get three shrinking lines below the point, at 0.33, 0.66 and 1.0 of the
        ' triangle side; the holder block is added to blck whether or not it has lines.
        If General_Fill Then
            '3 lines describing ground
            With holderSimpleBlock
                Dim holderGroundSymbolSide As Double = triangleside * 0.7
                .addEntity(New slineType(insertVertex.x - holderGroundSymbolSide, insertVertex.y - triangleside * 0.33, insertVertex.x + holderGroundSymbolSide, insertVertex.y - triangleside * 0.33), False)
                .addEntity(New slineType(insertVertex.x - (holderGroundSymbolSide * 0.66), insertVertex.y - (triangleside * 0.66), insertVertex.x + (holderGroundSymbolSide * 0.66), insertVertex.y - (triangleside * 0.66)), False)
                .addEntity(New slineType(insertVertex.x - (holderGroundSymbolSide * 0.33), (insertVertex.y - triangleside), insertVertex.x + (holderGroundSymbolSide * 0.33), (insertVertex.y - triangleside)), False)
            End With
        End If
        blck.addSimpleBlock(holderSimpleBlock)

    End Function


    Friend Overloads Function getMaxIndex() As Integer
        ' Returns the section's stage count, Nstages.
        Return thisSection.Nstages
    End Function
    Friend Overloads Function setCurrentStageIndex(ByVal index As Integer) As Boolean
        currentStageIndex = index
        Return True
    End Function

    ''' <summary> Gets convDX </summary>
    Friend Function convDX() As Double
        ' Scale factor from ProjectInfo that converts section lengths, such as sheet and wall
        ' widths, into drawing units.
        convDX = thisSection.ProjectInfo.ConvDX
    End Function

    Friend Function convDXtoBig(ByVal m As Double) As Double
        ' Multiplies by ConvDX: with ConvDX 100, m = 0.5 gives 50; convDXtoSmall divides and
        ' undoes this.
        convDXtoBig = m * thisSection.ProjectInfo.ConvDX
    End Function
    Friend Function convDXtoSmall(ByVal m As Double) As Double
        convDXtoSmall = m / thisSection.ProjectInfo.ConvDX
    End Function

    'Gets project units system
    Friend Function getUnitSystem() As Integer
        ' Unit system code from ProjectInfo; renderElevationAxis reads it for the axis title.
        Return thisSection.ProjectInfo.UnitSystem
    End Function
End Class
End Namespace
