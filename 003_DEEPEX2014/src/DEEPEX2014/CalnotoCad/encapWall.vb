' Turns one retaining wall into drawing entities: the Wall data, plus either a WallElement or a
' WallInstance for position and length, and the analysis results, which are drawn as diagrams. The
' elevation and plan methods branch on WallType and WallTypeClassIndex. They hand work to shared
' helpers for piles, rebar rows, concrete panels, sheet piles and interlock outlines. Every
' geometry method reads X, Top and L from thisElement when isElement is set, and from
' thisWallInstance otherwise. setSurfaceElevations must run before renderDecorations, and before
' render can trim the soldier-pile fill. getPressuresMinMax returns a common scale that
' renderDiagrams can import.
Option Strict Off
Imports Clipper2Lib
Imports DeepEx2014.CalnotoCad.mod_Text
Imports DeepEx2014.Mod_Math
Imports DeepEx2014.mod_RebarDataggregate
Imports netDxf

Namespace DEEPEX2014.CalnotoCad
    ''' <summary>
    ''' Each instance draws one wall. The constructor's references stay fixed, so the wall, instance
    ''' or element and the results must already be filled in before any render method is called. The
    ''' methods write into the entity collection passed in, or into prj.entities. The one write back
    ''' into the wall model is in renderSectionDimensions, which changes thisWall.LagIndex_Conc.
    ''' </summary>
    Friend Class encapWall
        ''' <summary>Wall.WallType codes, as the wall form sets them.</summary>
        Friend Enum wallType
            SoldierPileLagging = 0
            SheetPile = 1
            SecantPile = 2
            TangentPile = 3
            DiaphragmConcreteWall = 4
            TremieWall = 5
            ''' <summary>
            ''' No member has the value 6 or 7. getTypeString and renderName have no case for
            ''' CombinedSheetPile, so such a wall falls to their Case Else and is labelled "Type 8".
            ''' </summary>
            CombinedSheetPile = 8
        End Enum
        ''' <summary>
        ''' isElement becomes True only when parWallElement is not Nothing. With no element, every
        ''' later method takes X, Top and L from parInst, so parInst must be set in that case.
        ''' parRES is needed only by getPressuresMinMax and renderDiagrams.
        ''' </summary>
        Sub New(ByRef parWall As MOD_Walls.Wall, ByRef paramArrays As globalArrayReferenceClass, wallIndex As Integer, ByRef parWallElement As MOD_WallElements.WallElement, ByRef parInst As MOD_WallTemplate.WallInstance, ByRef parRES As MOD_WallResults.WallResults)
            thisWall = parWall
            thisWallInstance = parInst
            thisWallRes = parRES
            index = wallIndex
            If parWallElement IsNot Nothing Then
                isElement = True
                thisElement = parWallElement
            End If
        End Sub
        Friend thisWall As MOD_Walls.Wall
        Friend thisWallRes As MOD_WallResults.WallResults
        Friend thisWallInstance As MOD_WallTemplate.WallInstance
        Friend thisElement As MOD_WallElements.WallElement
        ''' <summary>
        ''' Decides, in every geometry method, whether the wall's top-left corner and length come
        ''' from thisElement or from thisWallInstance. renderDecorations ignores it and always uses
        ''' thisWallInstance.
        ''' </summary>
        Friend isElement As Boolean = False
        ''' <summary>
        ''' Used only for the "Wall Section #" row of renderNameProkat, where it is shown 1-based.
        ''' </summary>
        Friend index As Integer


        ''' <summary>
        ''' render picks one of the three wall layers from its isActive and renderJustActive flags.
        ''' Beams, lagging and rebars always go to their own layers, whatever the activity state.
        ''' </summary>
        Friend layerName_Walls As String = "WALL"
        Friend layerName_WallsInactive As String = "WALL_INACTIVE"
        Friend layerName_WallsJustActive As String = "WALLEL_ACTIVATED"
        Friend layerName_Beams As String = "BEAMS"
        Friend layerName_Lagging As String = "LAGGING"
        Friend layerName_Rebars As String = "REBARS"

        ''' <summary>
        ''' Surface elevations on each side of the wall, in drawing coordinates. render reads them
        ''' only when flagUseSurfaceElevations is True, but renderDecorations reads them, and the
        ''' two next points, with no check of the flag.
        ''' </summary>
        Public Property surfaceElevationLeft As Double
        Public Property surfaceElevationRight As Double
        Public Property surfacePointNextLeft As sVertexType
        Public Property surfacePointNextRight As sVertexType
        ''' <summary>
        ''' Set to True only by setSurfaceElevations. Nothing in this class sets it back to False,
        ''' so once elevations are stored they stay in force for every later render call.
        ''' </summary>
        Public Property flagUseSurfaceElevations As Boolean = False

        ''' <summary>
        ''' Stores both elevations and keeps what clone returns for the two neighbouring surface
        ''' points, not the caller's own references. nextLeft and nextRight must not be Nothing,
        ''' because clone is called on them here.
        ''' </summary>
        Sub setSurfaceElevations(onLeft As Double, onRight As Double, ByRef nextLeft As sVertexType, ByRef nextRight As sVertexType)
            surfaceElevationLeft = onLeft : surfaceElevationRight = onRight
            surfacePointNextLeft = nextLeft.clone
            surfacePointNextRight = nextRight.clone
            flagUseSurfaceElevations = True
        End Sub

        ''' <summary>
        ''' Turns the numeric WallType into a display name. Any code without a case,
        ''' CombinedSheetPile among them, comes out as "Type " followed by the number.
        ''' </summary>
        Friend Function getTypeString() As String
            Select Case thisWall.WallType
                Case wallType.SoldierPileLagging
                    Return "Soldier Pile-Lagging"
                Case wallType.SheetPile
                    Return "Sheet Pile"
                Case wallType.SecantPile
                    Return "Secant Pile"
                Case wallType.TangentPile
                    Return "Tangent Pile"
                Case wallType.DiaphragmConcreteWall
                    Return "Diaphragm Wall"
                Case wallType.TremieWall
                    Return "Tremied Wall"
                Case Else
                    Return String.Format("Type {0}", thisWall.WallType)
            End Select
        End Function

        ''' <summary>
        ''' Builds a text table for the wall, at the table's own position or at an override point,
        ''' adds it to prj.entities and returns it. Rows are an optional "Wall Section #n" line and,
        ''' when the project setting allows it, the lines returned by RETURN_WallStringListDXF.
        ''' </summary>
        Friend Function renderNameProkat(prj As classProject, ByRef parentDS As encapDesignSection, txtHt As Double, tablePosition As Integer,
                                         insertionPointOverride As sVertexType, displayWallIndex As Boolean, LRwallIndex As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep) As sTable
            Dim layerNameUsed As String = layerName_Walls
            ' The string list is requested before the project setting is checked, so the call runs
            ' even when its rows end up not being shown.
            Dim strArr As List(Of String) = MOD_DesignSections.RETURN_WallStringListDXF(thisWall, parentDS.thisSection.ProjectInfo, False, parentDS.thisSection, 0, LRwallIndex, True, P3)

            Dim X1 As sVertexType, L As Double, D As Double, name As String
            If isElement Then
                X1 = New sVertexType(thisElement.X, thisElement.Top, 0)
                L = thisWall.W : D = thisElement.L
                name = thisElement.Name
            Else
                X1 = New sVertexType(thisWallInstance.X, thisWallInstance.Top, 0)
                L = thisWall.W : D = thisWallInstance.L

            End If

            ' The table is 20 text heights wide. With txtHt = 0.5 the width is 10, so the table's
            ' left edge sits 5 units left of the point it is centred on.
            Dim w As Double = txtHt * 20
            Dim insertP As sVertexType
            If insertionPointOverride Is Nothing Then
                ' By default the table is centred under the wall, three text heights below its
                ' bottom. For example, X = 2, W = 0.6, Top = 0, L = 10 and txtHt = 0.5 give an
                ' insertion point of (2 + 0.3 − 5, 0 − 10 − 1.5) = (−2.7, −11.5).
                insertP = New sVertexType(X1.x + L / 2 - w / 2, X1.y - D - txtHt * 3)
            Else
                ' An override point is taken as the table's top centre: only x is moved back by
                ' half the width, and y is used as given.
                insertP = New sVertexType(insertionPointOverride.x - w / 2, insertionPointOverride.y)
            End If

            Dim tbl As sTable = New sTable(insertP, txtHt, w, 1, Nothing, layerNameUsed, 7)
            ' Turning off lines and background makes the table draw as plain stacked text on the
            ' WALL layer.
            tbl.drawLines = False : tbl.clearBack = False

            ' index is zero-based, so the first wall is shown as "Wall Section #1".
            If displayWallIndex Then tbl.addRow(String.Format("Wall Section #{0:0}", index + 1))

            If prj.settings.settingsWallViewShowExtraWallInfo Then
                For Each str As String In strArr
                    tbl.addRow(str)
                Next
            End If

            prj.entities.addTable(tbl)
            Return tbl
        End Function

        ''' <summary>
        ''' Builds the short label table under the wall and adds it to blck. The first row is the
        ''' name: for an instance it may carry a "/spacing" suffix; for an element it is the element
        ''' name as it stands. For soldier-pile, secant, tangent and tremie walls a second row is
        ''' added, giving the diameter or beam designation over the spacing.
        ''' </summary>
        Friend Function renderName(blck As classEntitiesCollection, txtHt As Double, position As Integer, nameOverride As String) As sTable
            Dim X1 As sVertexType, L As Double, D As Double
            Dim usesSpacing As Boolean = False
            Dim showDetails As Boolean = False

            Dim wallTypeString As String
            ' usesSpacing adds the spacing suffix to the name, and showDetails adds the second
            ' row. Soldier-pile, secant and tangent walls set both; tremie walls set only
            ' showDetails; every other type sets neither.
            Select Case thisWall.WallType
                Case wallType.SoldierPileLagging
                    wallTypeString = "Soldier Pile-Lagging"
                    usesSpacing = True : showDetails = True
                Case wallType.SheetPile
                    wallTypeString = "Sheet Pile"
                Case wallType.SecantPile
                    wallTypeString = "Secant Pile"
                    usesSpacing = True : showDetails = True
                Case wallType.TangentPile
                    wallTypeString = "Tangent Pile"
                    usesSpacing = True : showDetails = True
                Case wallType.DiaphragmConcreteWall
                    wallTypeString = "Diaphragm Wall"
                Case wallType.TremieWall
                    wallTypeString = "Tremied Wall"
                    showDetails = True
                Case Else
                    wallTypeString = String.Format("Type {0}", thisWall.WallType)
            End Select

            Dim name As String

            ' In the element branch the name is thisElement.Name with no spacing suffix, and
            ' nameOverride is ignored.
            If isElement Then
                X1 = New sVertexType(thisElement.X, thisElement.Top, 0)
                L = thisWall.W : D = thisElement.L
                name = thisElement.Name
            Else
                X1 = New sVertexType(thisWallInstance.X, thisWallInstance.Top, 0)
                L = thisWall.W : D = thisWallInstance.L

                Dim nametoUse As String
                ' A non-Nothing nameOverride replaces thisWall.Name for instances only.
                If nameOverride IsNot Nothing Then
                    nametoUse = nameOverride
                Else
                    nametoUse = thisWall.Name
                End If

                ' With spacing, the suffix uses the format 0.##. For example, name "W1" with S =
                ' 2.456 gives "W1/2.46", and S = 3 gives "W1/3".
                If usesSpacing Then
                    ' The wall name is kept out of the format string, so it may contain { or }.
                    ' The beam designation, rebar names and units used below are part of format
                    ' strings, so they must not.
                    name = nametoUse & String.Format("/{0:0.##}", thisWall.S)
                Else
                    name = nametoUse
                End If


            End If


            Dim insertP As Object

            ' The offset 10·txtHt is half the 20·txtHt table width set on the next lines. This
            ' places the table exactly where renderNameProkat places its default one.
            insertP = New sVertexType(X1.x + L / 2 - 10 * txtHt, X1.y - D - txtHt * 3)

            Dim w As Double = txtHt * 20

            Dim tbl As sTable = New sTable(insertP, txtHt, w, 1, Nothing, layerName_Walls, 7)
            tbl.drawLines = False : tbl.clearBack = False
            tbl.addRow(name)

            If showDetails Then
                ' Plain-concrete piles show the wall width after a diameter sign: W = 0.9 and S =
                ' 1.2 give "⌀ 0.9/1.2". Other walls show the beam designation, so Beam must be set
                ' whenever showDetails is True and UsePlainConcrete is False.
                If thisWall.UsePlainConcrete Then
                    tbl.addRow(String.Format("⌀ {0:0.##}/{1:0.##}", L, thisWall.S))
                Else
                    tbl.addRow(String.Format(thisWall.Beam.DES & "/{0:0.##}", thisWall.S))

                End If

            End If
            blck.addTable(tbl)
            Return tbl

        End Function

        ''' <summary>
        ''' Draws the wall in elevation as a strip W wide, running from the top corner (X, Top) down
        ''' by the length D. It dispatches on WallType to fills, beams or rebar cages, lagging and
        ''' secondary pile outlines. Every path returns Nothing, so callers must not rely on the
        ''' polyline result.
        ''' </summary>
        Friend Function render(blck As classEntitiesCollection, ByRef parentDS As encapDesignSection, isActive As Boolean, renderJustActive As Boolean) As sPolylineType
            Dim X1 As sVertexType, L As Double, D As Double
            Dim layerNameUsed As String
            ' Inactive walls always use the inactive layer. Active walls use the "just activated"
            ' layer only when renderJustActive is set, and the normal wall layer otherwise.
            If isActive Then
                If renderJustActive Then
                    layerNameUsed = layerName_WallsJustActive
                Else
                    layerNameUsed = layerName_Walls
                End If
            Else
                layerNameUsed = layerName_WallsInactive
            End If

            ' X1 is the top-left corner and D is measured downward. Every rectangle below
            ' therefore gets a negative height −D.
            If isElement Then
                X1 = New sVertexType(thisElement.X, thisElement.Top, 0)
                L = thisWall.W : D = thisElement.L
            Else
                X1 = New sVertexType(thisWallInstance.X, thisWallInstance.Top, 0)
                L = thisWall.W : D = thisWallInstance.L

            End If

            Select Case thisWall.WallType
                Case wallType.SoldierPileLagging
                    Dim bm As encapSteelBeam = New encapSteelBeam(thisWall.Beam)
                    ' Beam depth and flange thickness are converted with convDXtoBig to the units
                    ' of X1 and L, before they are mixed with wall coordinates.
                    Dim HB As Double = parentDS.convDXtoBig(bm.thisBeam.D)
                    Dim tfB As Double = parentDS.convDXtoBig(bm.thisBeam.tf)
                    ' With stored surface elevations and a lagging type other than −1, the solid
                    ' fill is replaced by two side strips. Each runs from its own surface
                    ' elevation down to the wall bottom, leaving the middle strip of width HB
                    ' unfilled. For example, W = 0.9 and HB = 0.3 give strips 0.3 wide at each
                    ' edge.
                    If flagUseSurfaceElevations And Not thisWall.LagType = -1 Then
                        Dim Xoffset As Double = (L - HB) / 2
                        Dim WallSurface As sPolylineType = New sPolylineType
                        Dim v0 As sVertexType = New sVertexType(X1.x, surfaceElevationLeft)
                        Dim v1 As sVertexType = New sVertexType(X1.x + Xoffset, surfaceElevationLeft)
                        Dim v2 As sVertexType = New sVertexType(X1.x, X1.y - D)
                        Dim v3 As sVertexType = New sVertexType(X1.x + Xoffset, X1.y - D)
                        ' The vertex order is top-inner, top-outer, bottom-outer, bottom-inner.
                        ' This keeps the four-point boundary from crossing itself, which the hatch
                        ' built from it needs.
                        WallSurface.addVertex(v1) : WallSurface.addVertex(v0)
                        WallSurface.addVertex(v2) : WallSurface.addVertex(v3)
                        blck.addPolyline(WallSurface)
                        Dim sH As sHatchType = New sHatchType(WallSurface)
                        sH.isSolid = True : sH.drawBoundary = False
                        sH.fillColor = 254
                        sH.textureScale = 0.7
                        ' Both strip hatches have exportToDXF cleared; the single-rectangle hatch
                        ' of the other branch leaves it as set by addFilledRectangle.
                        sH.exportToDXF = False
                        blck.addHatch(sH)

                        Dim WallSurfaceR As sPolylineType = New sPolylineType
                        Dim v0b As sVertexType = New sVertexType(X1.x + L, surfaceElevationRight)
                        Dim v1b As sVertexType = New sVertexType(X1.x + L - Xoffset, surfaceElevationRight)
                        Dim v2b As sVertexType = New sVertexType(X1.x + L, X1.y - D)
                        Dim v3b As sVertexType = New sVertexType(X1.x + L - Xoffset, X1.y - D)
                        WallSurfaceR.addVertex(v1b) : WallSurfaceR.addVertex(v0b)
                        WallSurfaceR.addVertex(v2b) : WallSurfaceR.addVertex(v3b)
                        blck.addPolyline(WallSurfaceR)
                        Dim sHR As sHatchType = New sHatchType(WallSurfaceR)
                        sHR.isSolid = True : sHR.drawBoundary = False
                        sHR.fillColor = 254
                        sHR.textureScale = 0.7
                        sHR.exportToDXF = False
                        blck.addHatch(sHR)

                    Else
                        Dim h0 As sHatchType = blck.addFilledRectangle(X1.x, X1.y, L, -D, layerNameUsed)
                        h0.isSolid = True : h0.drawBoundary = True
                        h0.fillColor = 254
                        h0.textureScale = 0.7
                    End If

                    ' Class indices 0, 8, 14 and 40 get the rebar-cage elevation from
                    ' renderMainPileSide instead of a cut beam. renderMainPileSide itself draws
                    ' only for 0, 8 and 14, so for 40 nothing is drawn in place of the beam.
                    Select Case thisWall.WallTypeClassIndex
                        Case 0, 8, 14, 40
                            Dim v6 As sVertexType = New sVertexType(X1.x + L / 2, X1.y)
                            renderMainPileSide(blck, parentDS, thisWall, v6, False)
                        Case Else
                            ' The beam is drawn in cut view, centred on the wall axis and running
                            ' from the top down over the full length D.
                            bm.renderWithCuts(blck, parentDS, X1.x + L / 2, X1.y, 180, D, -1, layerName_Beams, 90, 90)
                    End Select

                    ' Lagging is drawn after the pile fill and beam, so it lies over them.
                    ' LagType.None adds nothing.
                    Select Case thisWall.LagType
                        Case LagType.None

                        Case LagType.Concrete
                            Dim v3 As sVertexType = New sVertexType
                            Dim s As MOD_Lagging.ConcreteLagging
                            ' A negative LagIndex_Conc falls back to the first concrete lagging
                            ' section, so that array must hold at least one entry.
                            If thisWall.LagIndex_Conc < 0 Then s = parentDS.arrayRefs.rConcreteLaggingSections(0) Else s = parentDS.arrayRefs.rConcreteLaggingSections(thisWall.LagIndex_Conc)
                            Dim DD As Double = parentDS.convDXtoBig(s.MySlab.H)
                            Dim insertPnt As sVertexType = New sVertexType(X1.x + L / 2, X1.y)
                            ' In this method the beam counts as fully supported when the wall is
                            ' wider than the beam depth, or when the class index is 0 or 40.
                            ' renderSection and renderSectionDimensions use only W > HB.
                            Dim flagBeamFullySupported As Boolean = thisWall.W > HB Or thisWall.WallTypeClassIndex = 0 Or thisWall.WallTypeClassIndex = 40
                            Dim X_offset_toPass As Double
                            ' v3.x becomes the lagging centreline. OutAside sits against the
                            ' pile's outer face (W/2) or against the flange tip (HB/2);
                            ' OutAlternate mirrors it to the other side. InBack and InFront sit
                            ' between the flanges; OutCenter sits on the axis. For example, axis
                            ' 0, HB = 0.3, tfB = 0.02 and DD = 0.1 put InBack at −0.08, so the
                            ' board spans −0.13 to −0.03 and its back touches the inner flange
                            ' face at −(HB/2 − tfB).
                            Select Case thisWall.LagPosition
                                Case LagPositionEnum.OutAside
                                    ' Class indices 1, 2, 4, 43 and 5 always take the flange-tip
                                    ' position, even when the pile is wider than the beam.
                                    If flagBeamFullySupported And Not (thisWall.WallTypeClassIndex = 1 Or thisWall.WallTypeClassIndex = 2 Or thisWall.WallTypeClassIndex = 4 Or thisWall.WallTypeClassIndex = 43 Or thisWall.WallTypeClassIndex = 5) Then
                                        v3.x = insertPnt.x - (thisWall.W / 2) - (DD / 2)
                                        X_offset_toPass = insertPnt.x - (thisWall.W / 2)
                                    Else
                                        X_offset_toPass = insertPnt.x - (HB / 2) - (DD / 2)
                                        v3.x = insertPnt.x - (HB / 2) - (DD / 2)
                                    End If
                                Case LagPositionEnum.InBack
                                    X_offset_toPass = insertPnt.x - (HB / 2 - tfB - DD)
                                    v3.x = insertPnt.x - (HB / 2 - tfB - DD / 2)
                                Case LagPositionEnum.OutCenter
                                    X_offset_toPass = insertPnt.x
                                    v3.x = insertPnt.x
                                Case LagPositionEnum.InFront
                                    X_offset_toPass = insertPnt.x + (HB / 2 - tfB - DD)
                                    v3.x = insertPnt.x + (HB / 2 - tfB - DD / 2)
                                Case LagPositionEnum.OutAlternate
                                    If flagBeamFullySupported And Not (thisWall.WallTypeClassIndex = 1 Or thisWall.WallTypeClassIndex = 2 Or thisWall.WallTypeClassIndex = 4 Or thisWall.WallTypeClassIndex = 43 Or thisWall.WallTypeClassIndex = 5) Then
                                        v3.x = insertPnt.x + (thisWall.W / 2) + (DD / 2)
                                        X_offset_toPass = insertPnt.x + (thisWall.W / 2)
                                    Else
                                        X_offset_toPass = insertPnt.x + (HB / 2) + (DD / 2)
                                        v3.x = insertPnt.x + (HB / 2) + (DD / 2)
                                    End If
                            End Select
                            Dim DD_left As Double
                            ' With surface elevations, the lagging starts at the higher surface
                            ' and covers only the retained height. For example, left 10 and right
                            ' 4 put its top at 10 with a height of 6. Without them, the full wall
                            ' length D is used.
                            If flagUseSurfaceElevations Then
                                v3.y = Math.Max(surfaceElevationLeft, surfaceElevationRight)
                                DD_left = Math.Abs(surfaceElevationLeft - surfaceElevationRight)
                            Else
                                DD_left = D
                            End If

                            ' Lagging is drawn from its left edge, half a thickness left of the
                            ' centreline. The concrete panel reuses renderDiaphragmWallSide, with
                            ' DD_left as its custom length.
                            Dim Xi As Double = v3.x - DD / 2, Xj As Double = v3.y
                            Dim v5 As sVertexType = New sVertexType(Xi, Xj)

                            renderDiaphragmWallSide(blck, parentDS, s.MySlab, v5, layerName_Walls, DD_left)

                        Case LagType.Timber, LagType.Steel
                            Dim v3 As sVertexType = New sVertexType
                            v3.y = X1.y
                            Dim DD As Double
                            If thisWall.LagType = LagType.Timber Then
                                Dim s As MOD_Lagging.TimberLagging = parentDS.arrayRefs.rTimberLaggingSections(thisWall.LagIndex_Timber)
                                DD = parentDS.convDXtoBig(s.Thick)
                            Else
                                DD = parentDS.convDXtoBig(thisWall.Lag_SteelT)
                            End If
                            ' B is the pitch of the timber boards and El = 0.95·B is the drawn
                            ' board height, which leaves a small gap between boards. The British
                            ' value 1 and the other value 0.33 are the pitch in each unit system.
                            Dim B As Double
                            If parentDS.getUnitSystem() = UnitSystem.British Then
                                B = 1
                            Else
                                B = 0.33
                            End If
                            Dim El As Double = 0.95 * B
                            Dim insertPnt As sVertexType = New sVertexType(X1.x + L / 2, X1.y)
                            Dim flagBeamFullySupported As Boolean = thisWall.W > HB Or thisWall.WallTypeClassIndex = 0 Or thisWall.WallTypeClassIndex = 40
                            Dim X_offset_toPass As Double
                            Select Case thisWall.LagPosition
                                Case LagPositionEnum.OutAside
                                    If flagBeamFullySupported And Not (thisWall.WallTypeClassIndex = 1 Or thisWall.WallTypeClassIndex = 2 Or thisWall.WallTypeClassIndex = 4 Or thisWall.WallTypeClassIndex = 43 Or thisWall.WallTypeClassIndex = 5) Then
                                        v3.x = insertPnt.x - (thisWall.W / 2) - (DD / 2)
                                        X_offset_toPass = insertPnt.x - (thisWall.W / 2)
                                    Else
                                        X_offset_toPass = insertPnt.x - (HB / 2) - (DD / 2)
                                        v3.x = insertPnt.x - (HB / 2) - (DD / 2)
                                    End If
                                Case LagPositionEnum.InBack
                                    X_offset_toPass = insertPnt.x - (HB / 2 - tfB - DD)
                                    v3.x = insertPnt.x - (HB / 2 - tfB - DD / 2)
                                Case LagPositionEnum.OutCenter
                                    X_offset_toPass = insertPnt.x
                                    v3.x = insertPnt.x
                                Case LagPositionEnum.InFront
                                    X_offset_toPass = insertPnt.x + (HB / 2 - tfB - DD)
                                    v3.x = insertPnt.x + (HB / 2 - tfB - DD / 2)
                                Case LagPositionEnum.OutAlternate
                                    If flagBeamFullySupported And Not (thisWall.WallTypeClassIndex = 1 Or thisWall.WallTypeClassIndex = 2 Or thisWall.WallTypeClassIndex = 4 Or thisWall.WallTypeClassIndex = 43 Or thisWall.WallTypeClassIndex = 5) Then
                                        v3.x = insertPnt.x + (thisWall.W / 2) + (DD / 2)
                                        X_offset_toPass = insertPnt.x + (thisWall.W / 2)
                                    Else
                                        X_offset_toPass = insertPnt.x + (HB / 2) + (DD / 2)
                                        v3.x = insertPnt.x + (HB / 2) + (DD / 2)
                                    End If
                            End Select

                            Dim DD_left As Double
                            If flagUseSurfaceElevations Then
                                v3.y = Math.Max(surfaceElevationLeft, surfaceElevationRight)
                                DD_left = Math.Abs(surfaceElevationLeft - surfaceElevationRight)
                            Else
                                DD_left = D
                            End If
                            If thisWall.LagType = LagType.Steel Then
                                ' Steel lagging is a single solid rectangle over the whole height,
                                ' on the lagging layer.
                                Dim h1 As sHatchType = blck.addFilledRectangle(v3.x - DD / 2, v3.y, DD, -DD_left, layerName_Lagging)
                                h1.isSolid = True : h1.drawBoundary = True
                                h1.fillColor = 163
                            Else
                                ' Assigning to an Integer rounds to the nearest value, with halves
                                ' going to the even one, and the loop draws n + 1 boards. For
                                ' example, DD_left = 2.5 and B = 1: 1.5 rounds to 2, giving three
                                ' boards with tops at 0, −1 and −2. The last one is cut to 1 − (3
                                ' − 2.5) = 0.5 so it stops at the lagging bottom.
                                Dim n As Integer = DD_left / (B) - 1
                                For i As Integer = 0 To n
                                    Dim cH As Double = El
                                    If B * (i + 1) > DD_left Then cH = B - (B * (i + 1) - DD_left)
                                    Dim X As Double = v3.x - DD / 2, Y As Double = v3.y - B * i
                                    Dim lay As sPolylineType = blck.addRectangle(X, Y, DD, -cH, layerName_Lagging)
                                    ' Each board is drawn as its rectangle with both diagonals.
                                    blck.addLine(New slineType(X, Y, X + DD, Y - cH, layerName_Lagging, "ByLayer"))
                                    blck.addLine(New slineType(X + DD, Y, X, Y - cH, layerName_Lagging, "ByLayer"))
                                Next
                            End If
                    End Select
                ' Sheet piles get an open, non-solid fill with a boundary, on the BEAMS layer.
                ' This happens whatever the active state, so layerNameUsed has no effect on them.
                Case wallType.SheetPile
                    Dim h1 As sHatchType = blck.addFilledRectangle(X1.x, X1.y, L, -D, layerName_Beams)
                    h1.isSolid = False : h1.drawBoundary = True
                    h1.fillColor = 254
                    h1.textureScale = 0.7

                ' Secant walls: a solid fill, then either the cage (classes 0, 8 and 14) or the
                ' cut beam. Class 40 is not in this list, so it gets the beam here.
                Case wallType.SecantPile
                    Dim h1 As sHatchType = blck.addFilledRectangle(X1.x, X1.y, L, -D, layerNameUsed)
                    h1.isSolid = True : h1.drawBoundary = True
                    h1.fillColor = 254
                    h1.textureScale = 0.7
                    Dim bm As encapSteelBeam = New encapSteelBeam(thisWall.Beam)
                    Select Case thisWall.WallTypeClassIndex
                        Case 14, 8, 0
                            Dim v6 As sVertexType = New sVertexType(X1.x + L / 2, X1.y)
                            renderMainPileSide(blck, parentDS, thisWall, v6, False)
                        Case Else
                            bm.renderWithCuts(blck, parentDS, X1.x + L / 2, X1.y, 180, D, -1, layerName_Beams, 90, 90)
                    End Select

                    ' When the secondary piles have their own size, two dashed lines mark their
                    ' width, centred on the wall axis, over the full length.
                    If thisWall.Secant_EmptyPile_Different Then
                        Dim W_ As Double = thisWall.Secant_EmptyPile_Size / 2
                        Dim P_L0 As New slineType(X1.x + L / 2 - W_, X1.y, X1.x + L / 2 - W_, X1.y - D, layerNameUsed, "ByLayer") With {.lineType = "DASH"}
                        Dim P_R0 As New slineType(X1.x + L / 2 + W_, X1.y, X1.x + L / 2 + W_, X1.y - D, layerNameUsed, "ByLayer") With {.lineType = "DASH"}
                        blck.addLine(P_L0)
                        blck.addLine(P_R0)
                    End If
                Case wallType.TangentPile
                    Dim h1 As sHatchType = blck.addFilledRectangle(X1.x, X1.y, L, -D, layerNameUsed)
                    h1.isSolid = True : h1.drawBoundary = True
                    h1.fillColor = 254
                    h1.textureScale = 0.7
                    Dim bm As encapSteelBeam = New encapSteelBeam(thisWall.Beam)
                    Select Case thisWall.WallTypeClassIndex
                        Case 14, 8, 0
                            Dim v6 As sVertexType = New sVertexType(X1.x + L / 2, X1.y)
                            renderMainPileSide(blck, parentDS, thisWall, v6, False)
                        Case Else
                            bm.renderWithCuts(blck, parentDS, X1.x + L / 2, X1.y, 180, D, -1, layerName_Beams, 90, 90)
                    End Select

                    ' For tangent walls with a pile offset, a second strip PileOffset wide is
                    ' hatched to the right of the wall, and a dashed line is drawn at X1.x +
                    ' PileOffset. The WallType test repeats what the enclosing case already
                    ' guarantees.
                    If thisWall.UsePileOffset And thisWall.WallType = wallType.TangentPile Then
                        Dim Dxdx As Double = thisWall.PileOffset
                        Dim W_ As Double = thisWall.Secant_EmptyPile_Size / 2
                        Dim P_L0 As New slineType(X1.x + L + Dxdx, X1.y, X1.x + L + Dxdx, X1.y - D, layerNameUsed, "ByLayer")
                        Dim P_R0 As New slineType(X1.x + L, X1.y, X1.x + L, X1.y, layerNameUsed, "ByLayer")
                        Dim P_L1 As New slineType(X1.x + Dxdx, X1.y - D, X1.x + Dxdx, X1.y - D, layerNameUsed, "ByLayer")
                        Dim p_middle As New slineType(X1.x + Dxdx, X1.y, X1.x + Dxdx, X1.y - D, layerNameUsed, "ByLayer") With {.lineType = "DASH"}
                        blck.addLine(P_L0)
                        blck.addLine(p_middle)
                        blck.addLine(P_R0)
                        blck.addLine(P_L1)
                        Dim h0 As sHatchType = blck.addFilledRectangle(X1.x + L, X1.y, Dxdx, -D, layerNameUsed)
                        h0.isSolid = True : h0.drawBoundary = True
                        h0.fillColor = 254
                        h0.textureScale = 0.7
                    End If

                ' The diaphragm elevation uses only the first concrete section. customL = −1 makes
                ' renderDiaphragmWallSide keep the element or instance length.
                Case wallType.DiaphragmConcreteWall
                    Dim Ssp As MOD_ConcreteSections.ConcreteSection = thisWall.Diaphragm(0)
                    renderDiaphragmWallSide(blck, parentDS, Ssp, X1, layerNameUsed, -1)

                ' Tremie walls always show the cut beam, whatever the class index, over a solid
                ' fill drawn with no texture scale.
                Case wallType.TremieWall
                    Dim h1 As sHatchType = blck.addFilledRectangle(X1.x, X1.y, L, -D, layerNameUsed)
                    h1.isSolid = True : h1.drawBoundary = True
                    h1.fillColor = 254
                    Dim BM As encapSteelBeam = New encapSteelBeam(thisWall.Beam)
                    BM.renderWithCuts(blck, parentDS, X1.x + L / 2, X1.y, 180, D, -1, layerName_Beams, 90, 90)
                    Dim HB As Double = parentDS.convDXtoBig(BM.thisBeam.D)
                    Dim tfB As Double = parentDS.convDXtoBig(BM.thisBeam.tf)

                ' Unlisted wall codes draw only the filled rectangle and return at once, with the
                ' same Nothing result as the other paths.
                Case Else
                    Dim h1 As sHatchType = blck.addFilledRectangle(X1.x, X1.y, L, -D, layerNameUsed)
                    h1.isSolid = True : h1.drawBoundary = True
                    h1.fillColor = 254
                    h1.textureScale = 0.7
                    Return Nothing
            End Select

            Return Nothing

        End Function

        ''' <summary>
        ''' Draws one repeating unit of the wall in plan at insertPnt: x runs across the wall
        ''' thickness and y along the wall. It returns the same blck it received. isLast marks the
        ''' final unit; it skips the infill (lagging, secondary piles, tremie panel, sheet piles)
        ''' that would otherwise fill the span up to the next unit.
        ''' </summary>
        Friend Function renderSection(blck As classEntitiesCollection, ByRef parentDS As encapDesignSection, ByRef insertPnt As sVertexType, isAlternate As Boolean, isLast As Boolean, Optional spacing As Double = -1) As classEntitiesCollection

            ' A spacing of zero or less asks for the default. For sheet piles that is the
            ' converted sheet width, and for every other type it is thisWall.S as stored.
            If spacing <= 0 Then
                If thisWall.WallType = wallType.SheetPile Then
                    spacing = parentDS.convDXtoBig(thisWall.Sheet.b)
                Else
                    spacing = thisWall.S
                End If
            End If

            Select Case thisWall.WallType
                Case wallType.SoldierPileLagging
                    ' The pile is drawn first, then lagging fills the span from this pile towards
                    ' the next one in +y.
                    renderMainPile(blck, parentDS, thisWall, insertPnt, isAlternate)
                    Dim bm As encapSteelBeam = New encapSteelBeam(thisWall.Beam)
                    Dim HB As Double = parentDS.convDXtoBig(bm.thisBeam.D)
                    Dim tfB As Double = parentDS.convDXtoBig(bm.thisBeam.tf)
                    If Not isLast Then
                        Dim v3 As sVertexType = New sVertexType
                        Dim DD, clearSpan_spacingVersion As Double
                        Dim sConc As MOD_Lagging.ConcreteLagging = Nothing
                        ' The default clear span leaves 1.5 web thicknesses at each end. For
                        ' example, spacing 2.0 and a converted tw of 0.01 give a clear length of
                        ' 1.97, starting 0.015 above the pile centre, so it stays centred in the
                        ' span.
                        clearSpan_spacingVersion = spacing - parentDS.convDXtoBig(bm.thisBeam.tw) * 3
                        v3.y = insertPnt.y + (spacing - clearSpan_spacingVersion) / 2

                        ' DD is the converted lagging thickness. For LagType.None it stays 0, and
                        ' the rectangle drawn later has zero width.
                        Select Case thisWall.LagType
                            Case LagType.None
                            Case LagType.Timber
                                Dim s As MOD_Lagging.TimberLagging = parentDS.arrayRefs.rTimberLaggingSections(thisWall.LagIndex_Timber)
                                DD = parentDS.convDXtoBig(s.Thick)
                            Case LagType.Concrete
                                ' A negative concrete lagging index falls back to the first
                                ' section, as in render.
                                If thisWall.LagIndex_Conc < 0 Then sConc = parentDS.arrayRefs.rConcreteLaggingSections(0) Else sConc = parentDS.arrayRefs.rConcreteLaggingSections(thisWall.LagIndex_Conc)
                                DD = parentDS.convDXtoBig(sConc.MySlab.H)
                            Case LagType.Steel
                                DD = parentDS.convDXtoBig(thisWall.Lag_SteelT)
                        End Select
                        'If the beam is fully supported, surface is assumed to be the same as the beam flange. Otherwise, it touches the beam's flange tip
                        Dim flagBeamFullySupported As Boolean = thisWall.W > HB
                        Dim X_offset_toPass As Double, DX As Double

                        Select Case thisWall.LagPosition
                            Case LagPositionEnum.OutAside
                                If flagBeamFullySupported And Not (thisWall.WallTypeClassIndex = 1 Or thisWall.WallTypeClassIndex = 2 Or thisWall.WallTypeClassIndex = 4 Or thisWall.WallTypeClassIndex = 43 Or thisWall.WallTypeClassIndex = 5) Then
                                    v3.x = insertPnt.x - (thisWall.W / 2) - (DD / 2)
                                    X_offset_toPass = insertPnt.x - (thisWall.W / 2)
                                Else
                                    X_offset_toPass = insertPnt.x - (HB / 2) - (DD / 2)
                                    v3.x = insertPnt.x - (HB / 2) - (DD / 2)
                                End If
                            Case LagPositionEnum.InBack
                                X_offset_toPass = insertPnt.x - (HB / 2 - tfB - DD)
                                v3.x = insertPnt.x - (HB / 2 - tfB - DD / 2)
                            Case LagPositionEnum.OutCenter
                                X_offset_toPass = insertPnt.x
                                v3.x = insertPnt.x
                            Case LagPositionEnum.InFront
                                X_offset_toPass = insertPnt.x + (HB / 2 - tfB - DD)
                                v3.x = insertPnt.x + (HB / 2 - tfB - DD / 2)
                            Case LagPositionEnum.OutAlternate
                                If flagBeamFullySupported And Not (thisWall.WallTypeClassIndex = 1 Or thisWall.WallTypeClassIndex = 2 Or thisWall.WallTypeClassIndex = 4 Or thisWall.WallTypeClassIndex = 43 Or thisWall.WallTypeClassIndex = 5) Then
                                    v3.x = insertPnt.x + (thisWall.W / 2) + (DD / 2)
                                    X_offset_toPass = insertPnt.x + (thisWall.W / 2)
                                Else
                                    X_offset_toPass = insertPnt.x + (HB / 2) + (DD / 2)
                                    v3.x = insertPnt.x + (HB / 2) + (DD / 2)
                                End If
                        End Select

                        ' For a fully supported beam, outside class 1 and other than the alternate
                        ' position, the lagging is moved so both ends sit W − tip from their pile
                        ' centres, keeping it centred in the span. For example, W = 0.8 and DX =
                        ' 0.4 give tip = √(0.16 + 0.16) ≈ 0.566; with spacing 2 the board runs
                        ' from y + 0.234 to y + 1.766.
                        If flagBeamFullySupported And Not (thisWall.WallTypeClassIndex = 1) Then
                            DX = Math.Abs(X_offset_toPass - insertPnt.x)
                            Dim DX_lagging_tip As Double = Math.Sqrt(Math.Pow(thisWall.W / 2, 2) + Math.Pow(DX, 2))
                            ' Math.Abs makes a negative LagPosition with the same magnitude as
                            ' OutAlternate also keep the web-based span from above.
                            If Math.Abs(thisWall.LagPosition) = LagPositionEnum.OutAlternate Then

                            Else
                                clearSpan_spacingVersion = spacing - thisWall.W * 2 + DX_lagging_tip * 2
                                v3.y = insertPnt.y + thisWall.W - DX_lagging_tip

                            End If

                        End If

                        ' Concrete lagging is drawn as a diaphragm panel top whose length along
                        ' the wall is the clear span. This needs sConc, which is set only in the
                        ' Concrete case above.
                        If thisWall.LagType = LagType.Concrete Then
                            'render a diaphragm wall top
                            renderDiaphragmWallTop(blck, parentDS, sConc.MySlab, v3, clearSpan_spacingVersion)
                        Else
                            ' The rectangle starts at the lagging's left edge and grows in +y by
                            ' the clear span. Steel is a solid fill; timber gets a non-solid fill.
                            Dim h1 As sHatchType = blck.addFilledRectangle(v3.x - DD / 2, v3.y, DD, clearSpan_spacingVersion, layerName_Lagging)
                            h1.drawBoundary = True
                            If thisWall.LagType = LagType.Steel Then
                                h1.fillColor = 163
                                h1.isSolid = True
                            Else
                                h1.fillColor = 30
                                h1.isSolid = False
                            End If
                            h1.textureScale = 0.7
                        End If
                    End If

                Case wallType.SheetPile
                    Dim S As MOD_SheetPiles.SheetPile = thisWall.Sheet
                    renderSheetPile(blck, parentDS, S, insertPnt, isAlternate)
                Case wallType.SecantPile
                    ' renderSecantPile draws the main pile and, unless isLast, the overlapping
                    ' secondary piles up to the next main pile.
                    renderSecantPile(blck, parentDS, thisWall, insertPnt, spacing, isAlternate, isLast)
                Case wallType.TangentPile
                    ' Tangent piles draw only the pile itself; the span between piles is left
                    ' empty.
                    renderMainPile(blck, parentDS, thisWall, insertPnt, isAlternate)
                Case wallType.DiaphragmConcreteWall
                    Dim Ssp As MOD_ConcreteSections.ConcreteSection = thisWall.Diaphragm(0)
                    ' The panel length along the wall is thisWall.S itself, not the spacing worked
                    ' out above.
                    Dim D As Double = thisWall.S
                    renderDiaphragmWallTop(blck, parentDS, Ssp, insertPnt, D)
                ' Tremie walls: the beam layout depends on the class. In 23, two beams sit at
                ' ±ChannelOffset/2 facing opposite ways; in 24, one beam is shifted by half the
                ' flange width; in 47, two beams sit at ±(ChannelOffset + bf)/2; any other class
                ' has one beam on the axis. dx stays 0 throughout.
                Case wallType.TremieWall
                    Dim bm As encapSteelBeam = New encapSteelBeam(thisWall.Beam)
                    Dim H As Double = parentDS.convDXtoBig(bm.thisBeam.D)
                    Dim b As Double = thisWall.W, dx As Double = 0
                    Select Case thisWall.WallTypeClassIndex
                        Case 23
                            Dim T1 As Double = parentDS.convDXtoBig(thisWall.ChannelOffset / 2)
                            bm.renderSection(blck, parentDS, insertPnt.x + dx, insertPnt.y + T1, 90, layerName_Beams)
                            bm.renderSection(blck, parentDS, insertPnt.x + dx, insertPnt.y - T1, -90, layerName_Beams)
                        Case 24
                            Dim T1 As Double = parentDS.convDXtoBig(bm.thisBeam.bf) / 2
                            Dim Ang1 As Double = 90
                            bm.renderSection(blck, parentDS, insertPnt.x + dx, insertPnt.y + T1, Ang1, layerName_Beams)
                        Case 47
                            Dim T1 As Double = parentDS.convDXtoBig((thisWall.ChannelOffset + thisWall.Beam.bf) / 2)
                            bm.renderSection(blck, parentDS, insertPnt.x + dx, insertPnt.y + T1, 90, layerName_Beams)
                            bm.renderSection(blck, parentDS, insertPnt.x + dx, insertPnt.y - T1, -90, layerName_Beams)
                        Case Else
                            bm.renderSection(blck, parentDS, insertPnt.x + dx, insertPnt.y, 90, layerName_Beams)

                    End Select

                    ' The concrete panel is W wide and one spacing long. Outside class 23 it gets
                    ' no boundary of its own. Instead, two U-shaped outlines leave a gap of beam
                    ' depth H around the axis. For example, W = 0.8 and H = 0.4 draw the faces
                    ' from 0.2 to 0.4 each side of the axis.
                    If Not isLast Then
                        Dim insPntTemp As sVertexType = New sVertexType(insertPnt.x - b / 2, insertPnt.y)
                        Dim h1 As sHatchType = blck.addFilledRectangle(insPntTemp.x, insPntTemp.y, thisWall.W, spacing, layerName_Walls)
                        h1.fillColor = 254
                        If thisWall.WallTypeClassIndex = 23 Then
                            h1.drawBoundary = True
                        Else
                            Dim lay As sPolylineType = New sPolylineType(layerName_Walls, "ByLayer")
                            lay.addVertex(New sVertexType(insPntTemp.x + b / 2 - H / 2, insPntTemp.y))
                            lay.addVertex(New sVertexType(insPntTemp.x, insPntTemp.y))
                            lay.addVertex(New sVertexType(insPntTemp.x, insPntTemp.y + spacing))
                            lay.addVertex(New sVertexType(insPntTemp.x + b / 2 - H / 2, insPntTemp.y + spacing))
                            blck.addPolyline(lay)
                            Dim lay2 As sPolylineType = New sPolylineType(layerName_Walls, "ByLayer")
                            lay2.addVertex(New sVertexType(insPntTemp.x + b / 2 + H / 2, insPntTemp.y))
                            lay2.addVertex(New sVertexType(insPntTemp.x + b, insPntTemp.y))
                            lay2.addVertex(New sVertexType(insPntTemp.x + b, insPntTemp.y + spacing))
                            lay2.addVertex(New sVertexType(insPntTemp.x + b / 2 + H / 2, insPntTemp.y + spacing))
                            blck.addPolyline(lay2)
                        End If

                    End If


                ' Combined sheet piles: the king pile dimensions (H, flange width W1) and the
                ' sheet dimensions are converted first. X2 is the gap left after one flange and
                ' two sheet widths; X3 and X4 place the first sheet across and along the wall. A
                ' class index outside 26, 27, 28 and 46 leaves X2 to X4 at 0 and draws no king
                ' pile.
                Case wallType.CombinedSheetPile
                    Dim bm As encapSteelBeam = New encapSteelBeam(thisWall.Beam)
                    Dim H As Double = parentDS.convDXtoBig(bm.thisBeam.D)
                    Dim W1 As Double = parentDS.convDXtoBig(bm.thisBeam.bf)
                    Dim W2 As Double = parentDS.convDXtoBig(bm.thisBeam.tf)
                    Dim S As MOD_SheetPiles.SheetPile = thisWall.Sheet
                    Dim hSheet As Double = parentDS.convDXtoBig(S.h)
                    Dim b As Double = parentDS.convDXtoBig(S.b)
                    Dim Alpha As Double = S.Alpha
                    Dim Tf As Double = parentDS.convDXtoBig(S.Tf)
                    Dim Tw As Double = parentDS.convDXtoBig(S.Tw)

                    Dim AlternativeVersion As Boolean = True
                    Dim X2 As Double, X3 As Double, X4 As Double
                    Select Case thisWall.WallTypeClassIndex
                        Case 26
                            X2 = spacing - W1 - 2 * b : X3 = hSheet / 2 - H / 2 : X4 = W1 / 2 + X2 / 2
                            renderMainPile(blck, parentDS, thisWall, insertPnt, False)
                        Case 27
                            X2 = spacing - W1 - 2 * b : X3 = hSheet / 2 - H / 2 : X4 = W1 / 2 + X2 / 2
                            ' Class 27 draws twin king piles, each half a flange width plus 0.005
                            ' off the insertion point, so the two sections are 0.01 apart.
                            Dim Delta As Double = 0.01
                            Dim Pi0 As New sVertexType(insertPnt.x, insertPnt.y - W1 / 2 - Delta / 2)
                            Dim Pi1 As New sVertexType(insertPnt.x, insertPnt.y + W1 / 2 + Delta / 2)
                            renderMainPile(blck, parentDS, thisWall, Pi0, False)
                            renderMainPile(blck, parentDS, thisWall, Pi1, False)
                        Case 28
                            X2 = spacing - W1 - 2 * b : X3 = -hSheet / 2 : X4 = W1 / 2 + X2 / 2
                            renderMainPile(blck, parentDS, thisWall, insertPnt, False)
                            AlternativeVersion = False
                        Case 46
                            X2 = spacing - W1 - 2 * b : X3 = -hSheet / 2 : X4 = W1 / 2 + X2 / 2
                            renderMainPile(blck, parentDS, thisWall, insertPnt, False)
                            AlternativeVersion = False
                    End Select

                    ' The two sheets fill the span centred between king piles. For example,
                    ' spacing 3, W1 = 0.4 and b = 0.6 give X4 = 0.2 + 0.7 = 0.9, so the sheets
                    ' cover y + 0.9 to y + 2.1, centred at 1.5. The second sheet is mirrored
                    ' through Not AlternativeVersion.
                    If Not isLast Then
                        Dim cmb As MOD_SheetPiles.CombinedSheetPileAdditionalData = thisWall.CombinedSheetData

                        Dim v3 As sVertexType = New sVertexType(insertPnt.x + X3, insertPnt.y + X4)
                        Dim v3Alt As sVertexType = New sVertexType(insertPnt.x + X3, insertPnt.y + X4 + b)

                        renderSheetPile(blck, parentDS, S, v3, AlternativeVersion)
                        renderSheetPile(blck, parentDS, S, v3Alt, Not AlternativeVersion)

                    End If
                ' Unlisted wall codes get an open rectangle W wide and one spacing long. It starts
                ' at insertPnt instead of being centred on it.
                Case Else
                    Dim h1 As sHatchType = blck.addFilledRectangle(insertPnt.x, insertPnt.y, thisWall.W, spacing, layerName_Walls)
                    h1.isSolid = False : h1.drawBoundary = True
                    h1.fillColor = 7
                    h1.textureScale = 0.7
            End Select

            Return blck
        End Function

        ''' <summary>
        ''' Adds dimensions, leaders and labels for one plan unit to prj.entities and returns that
        ''' collection; the blck parameter is only a local alias. Units that are not last get a
        ''' wall-thickness dimension and a spacing dimension. The last unit gets the type-specific
        ''' annotations, then the beam label, the double-channel gap and the cage labels.
        ''' </summary>
        Friend Function renderSectionDimensions(ByRef prj As classProject, ByRef parentDS As encapDesignSection, ByRef insertPnt As sVertexType, txtHt As Double, layerName As String, isAlternate As Boolean, isLast As Boolean, Optional spacing As Double = -1) As classEntitiesCollection
            Dim blck As classEntitiesCollection = prj.entities
            ' h is the standard offset for dimensions and leaders, three text heights.
            Dim h As Double = txtHt * 3

            If spacing <= 0 Then
                If thisWall.WallType = wallType.SheetPile Then
                    spacing = parentDS.convDXtoBig(thisWall.Sheet.b)
                Else
                    spacing = thisWall.S
                End If
            End If

            Dim p3 As sVertexType, p2 As sVertexType, p0 As sVertexType, P1 As sVertexType
            Dim W As Double = thisWall.W
            Dim ExtraSpacing As Double = 0
            Dim NdimH As Integer = 1
            If Not isLast Then
                ' The spacing dimension runs along the left face, from the pile centre to the next
                ' centre. The thickness dimension runs between p3 and p2, across the wall.
                p0 = New sVertexType(insertPnt.x - W / 2, insertPnt.y + spacing)
                P1 = New sVertexType(insertPnt.x - W / 2, insertPnt.y)
                Select Case thisWall.WallType
                    Case wallType.SoldierPileLagging, wallType.TangentPile, wallType.SecantPile, wallType.CombinedSheetPile
                        ' For round piles and combined sheets, the thickness dimension is placed
                        ' at the pile's near edge, W/2 from the centre. Class 27 (twin king piles)
                        ' moves it a further W/2 to clear the second pile.
                        p3 = New sVertexType(insertPnt.x - W / 2, insertPnt.y - W / 2)
                        p2 = New sVertexType(insertPnt.x + W / 2, insertPnt.y - W / 2)
                        If thisWall.WallTypeClassIndex = 27 Then
                            p3.y -= (W / 2)
                            p2.y -= (W / 2)
                        End If
                    Case wallType.TremieWall
                        p3 = New sVertexType(insertPnt.x - W / 2, insertPnt.y)
                        p2 = New sVertexType(insertPnt.x + W / 2, insertPnt.y)
                        ' Tremie walls push the thickness dimension out by a further half beam
                        ' depth.
                        ExtraSpacing = parentDS.convDXtoBig(thisWall.Beam.D) / 2
                    Case wallType.DiaphragmConcreteWall
                        Dim Sp As MOD_ConcreteSections.ConcreteSection = thisWall.Diaphragm(0)
                        p3 = New sVertexType(insertPnt.x - W / 2, insertPnt.y)
                        p2 = New sVertexType(insertPnt.x + W / 2, insertPnt.y)
                        ' T-shaped diaphragm panels add a web-width dimension at mid-panel: on the
                        ' right face for an inverted T, and on the left face for an upright T. In
                        ' the upright case the spacing dimension moves to the right face and NdimH
                        ' flips its offset side. For example, spacing 2 and web 0.4 dimension y +
                        ' 0.8 to y + 1.2.
                        Select Case Sp.Type
                            Case MOD_ConcreteSections.ConcreteSection.typeConcrSection.TSectionInverte
                                Dim hw As Double = parentDS.convDXtoBig(Sp.Tw)
                                Dim p4 As sVertexType = New sVertexType(insertPnt.x + W / 2, insertPnt.y + spacing / 2 + hw / 2)
                                Dim p5 As sVertexType = New sVertexType(insertPnt.x + W / 2, insertPnt.y + spacing / 2 - hw / 2)
                                prj.entities.addLinearDimension(New sLinearDimension(p4, p5, 1, h, txtHt, layerName, "ByLayer"))
                            Case MOD_ConcreteSections.ConcreteSection.typeConcrSection.TSectionDritto
                                Dim hw As Double = parentDS.convDXtoBig(Sp.Tw)
                                Dim p4 As sVertexType = New sVertexType(insertPnt.x - W / 2, insertPnt.y + spacing / 2 + hw / 2)
                                Dim p5 As sVertexType = New sVertexType(insertPnt.x - W / 2, insertPnt.y + spacing / 2 - hw / 2)
                                prj.entities.addLinearDimension(New sLinearDimension(p4, p5, 1, -h, txtHt, layerName, "ByLayer"))
                                p0.x += W : P1.x += W
                                NdimH = -1
                        End Select
                    Case Else
                        p3 = New sVertexType(insertPnt.x - W / 2, insertPnt.y)
                        p2 = New sVertexType(insertPnt.x + W / 2, insertPnt.y)
                End Select

                prj.entities.addLinearDimension(New sLinearDimension(p2, p3, 2, h + ExtraSpacing, txtHt, layerName, "ByLayer"))
                prj.entities.addLinearDimension(New sLinearDimension(p0, P1, 1, -h * NdimH, txtHt, layerName, "ByLayer"))
            Else
                ' This writes into the shared wall object, so after any last-unit call a negative
                ' concrete lagging index is stored as 0. Later render calls then use section 0
                ' through the normal path.
                thisWall.LagIndex_Conc = Math.Max(thisWall.LagIndex_Conc, 0)
                Select Case thisWall.WallType
                    Case wallType.SoldierPileLagging
                        Dim bm As encapSteelBeam = New encapSteelBeam(thisWall.Beam)
                        Dim HB As Double = parentDS.convDXtoBig(bm.thisBeam.D)
                        Dim tfB As Double = parentDS.convDXtoBig(bm.thisBeam.tf)
                        Dim v3 As sVertexType = New sVertexType
                        Dim DD, cL As Double
                        Dim sTimber As MOD_Lagging.TimberLagging = Nothing
                        Dim sConc As MOD_Lagging.ConcreteLagging = Nothing
                        ' cL and v3.y mirror the clear-span setup of renderSection, but measured
                        ' downward from the last pile. Only v3.x is used below.
                        cL = spacing - parentDS.convDXtoBig(bm.thisBeam.tw) * 3
                        v3.y = insertPnt.y - (spacing - cL) / 2

                        ' sTimber and sConc stay Nothing for the other lagging types. The text
                        ' below is formatted only for Timber and Concrete, so neither is read when
                        ' it is Nothing.
                        Select Case thisWall.LagType
                            Case LagType.None
                            Case LagType.Timber
                                sTimber = parentDS.arrayRefs.rTimberLaggingSections(thisWall.LagIndex_Timber)
                                DD = parentDS.convDXtoBig(sTimber.Thick)
                            Case LagType.Concrete
                                sConc = parentDS.arrayRefs.rConcreteLaggingSections(thisWall.LagIndex_Conc)
                                DD = parentDS.convDXtoBig(sConc.MySlab.H)

                            Case LagType.Steel
                                DD = parentDS.convDXtoBig(thisWall.Lag_SteelT)
                        End Select

                        'If the beam is fully supported, surface is assumed to be the same as the beam flange. Otherwise, it touches the beam's flange tip
                        Dim flagBeamFullySupported As Boolean = thisWall.W > HB
                        Dim X_offset_toPass As Double, DX As Double
                        Select Case thisWall.LagPosition
                            Case LagPositionEnum.OutAside
                                If flagBeamFullySupported And Not (thisWall.WallTypeClassIndex = 1 Or thisWall.WallTypeClassIndex = 2 Or thisWall.WallTypeClassIndex = 4 Or thisWall.WallTypeClassIndex = 43 Or thisWall.WallTypeClassIndex = 5) Then
                                    v3.x = insertPnt.x - (thisWall.W / 2) - (DD / 2)
                                    X_offset_toPass = insertPnt.x - (thisWall.W / 2)
                                Else
                                    X_offset_toPass = insertPnt.x - (HB / 2) - (DD / 2)
                                    v3.x = insertPnt.x - (HB / 2) - (DD / 2)
                                End If
                            Case LagPositionEnum.InBack
                                X_offset_toPass = insertPnt.x - (HB / 2 - tfB - DD)
                                v3.x = insertPnt.x - (HB / 2 - tfB - DD / 2)
                            Case LagPositionEnum.OutCenter
                                X_offset_toPass = insertPnt.x
                                v3.x = insertPnt.x
                            Case LagPositionEnum.InFront
                                X_offset_toPass = insertPnt.x + (HB / 2 - tfB - DD)
                                v3.x = insertPnt.x + (HB / 2 - tfB - DD / 2)
                            Case LagPositionEnum.OutAlternate
                                If flagBeamFullySupported And Not (thisWall.WallTypeClassIndex = 1 Or thisWall.WallTypeClassIndex = 2 Or thisWall.WallTypeClassIndex = 4 Or thisWall.WallTypeClassIndex = 43 Or thisWall.WallTypeClassIndex = 5) Then
                                    v3.x = insertPnt.x + (thisWall.W / 2) + (DD / 2)
                                    X_offset_toPass = insertPnt.x + (thisWall.W / 2)
                                Else
                                    X_offset_toPass = insertPnt.x + (HB / 2) + (DD / 2)
                                    v3.x = insertPnt.x + (HB / 2) + (DD / 2)
                                End If
                        End Select

                        ' The thickness arrows sit on the lagging centreline, half a spacing below
                        ' the last pile. The width is the converted thickness, while the text
                        ' shows the stored Thick or H, with two decimals and UnitD. Steel lagging
                        ' passes Nothing as text, which renderArrowsOutsideHorizontal turns into
                        ' an empty label.
                        Dim vLagRight As New sVertexType(v3.x, insertPnt.y - spacing / 2)
                        Dim blck2 As New sSimpleBlock("0", "ByLayer")
                        Dim s0 As String = Nothing
                        Select Case thisWall.LagType
                            Case LagType.Timber
                                s0 = String.Format("{0:0.00} " & parentDS.thisSection.ProjectInfo.UnitD, sTimber.Thick)
                            Case LagType.Concrete
                                s0 = String.Format("{0:0.00} " & parentDS.thisSection.ProjectInfo.UnitD, sConc.MySlab.H)
                        End Select
                        blck2 = renderArrowsOutsideHorizontal(vLagRight, DD, txtHt, s0, layerName, True, False)
                        prj.entities.addSimpleBlock(blck2)

                    Case wallType.SheetPile

                        ' The designation leader for U sheets points at the left face at
                        ' mid-width, and for other shapes at 0.8 of the width. Its label sits at
                        ' P7, lifted by 0.3 text heights.
                        If thisWall.Sheet.Shape = "U" Then

                            Dim P5 As New sVertexType(insertPnt.x - W / 2, insertPnt.y + spacing * 0.5)
                            ' The leader bends 1.5·h to the left. For example, txtHt = 0.2 gives h
                            ' = 0.6, so P6 is (−0.9, +0.3) and P7 is (−0.9, +1.5) from P5.
                            Dim P6 As New sVertexType(P5.x - h * 1.5, P5.y + h * 0.5)
                            Dim P7 As New sVertexType(P5.x - h * 1.5, P5.y + h * 2.5)
                            Dim blck2 As sSimpleBlock = prj.entities.renderLeaderLine(P7, P5, P6, txtHt, 0, layerName)
                            prj.entities.addSimpleBlock(blck2)
                            Dim txt As New sTextType(thisWall.Sheet.Designation, P7.x, P7.y + txtHt * 0.3, txtHt, 0, layerName, "ByLayer") With {.alignment = 10}
                            prj.entities.addLabel(txt)
                        Else
                            Dim P5 As New sVertexType(insertPnt.x - W / 2, insertPnt.y + spacing * 0.8)
                            Dim P6 As New sVertexType(P5.x - h * 1.5, P5.y + h * 0.5)
                            Dim P7 As New sVertexType(P5.x - h * 1.5, P5.y + h * 2.5)
                            Dim blck2 As sSimpleBlock = prj.entities.renderLeaderLine(P7, P5, P6, txtHt, 0, layerName)
                            prj.entities.addSimpleBlock(blck2)
                            Dim txt As New sTextType(thisWall.Sheet.Designation, P7.x, P7.y + txtHt * 0.3, txtHt, 0, layerName, "ByLayer") With {.alignment = 10}
                            prj.entities.addLabel(txt)
                        End If

                    ' Only when the secondary pile size differs from W: its diameter is
                    ' dimensioned above the pile, W/2 from the centre, and labelled with a leader
                    ' at mid-span below, using GREEK_PHI and two decimals.
                    Case wallType.SecantPile
                        Dim W_ As Double = thisWall.Secant_EmptyPile_Size
                        If W_ <> W Then
                            Dim p2_ As New sVertexType(insertPnt.x - W_ / 2, insertPnt.y + W / 2)
                            Dim p_ As New sVertexType(insertPnt.x + W_ / 2, insertPnt.y + W / 2)
                            prj.entities.addLinearDimension(New sLinearDimension(p_, p2_, 2, -h, txtHt, layerName, "ByLayer"))
                            Dim P3_ As New sVertexType(insertPnt.x - W_ / 2, insertPnt.y - spacing / 2)
                            Dim P4 As New sVertexType(insertPnt.x - W_ / 2 - h, insertPnt.y - spacing / 2)
                            Dim blck2 As sSimpleBlock = prj.entities.renderLeaderLine(P4, P3_, Nothing, txtHt, 0, layerName)
                            prj.entities.addSimpleBlock(blck2)
                            Dim s As String = String.Format(Mod_Math.GREEK_PHI & "{0:0.00}", W_)
                            Dim txt As New sTextType(s, P4.x, P4.y - txtHt * 0.5, txtHt, 0, layerName, "ByLayer") With {.alignment = 11}
                            prj.entities.addLabel(txt)

                        End If


                    ' The tangent pile offset is dimensioned only when it is positive, level with
                    ' the pile edge.
                    Case wallType.TangentPile
                        Dim DX As Double = thisWall.PileOffset
                        If DX > 0 Then
                            Dim PD As New sVertexType(insertPnt.x, insertPnt.y + W / 2)
                            Dim PD1 As New sVertexType(insertPnt.x + DX, insertPnt.y + W / 2)
                            prj.entities.addLinearDimension(New sLinearDimension(PD1, PD, 2, -h, txtHt, layerName, "ByLayer"))
                        End If

                    ' Last diaphragm panel: flange dimensions for section types 1 and 2, cover
                    ' leaders labelled with the first top and bottom bar names, and one cover
                    ' arrow per reinforcement layer. RStop and RSbot must each hold at least one
                    ' set.
                    Case wallType.DiaphragmConcreteWall
                        Dim Sp As MOD_ConcreteSections.ConcreteSection = thisWall.Diaphragm(0)
                        Dim hp As Double = parentDS.convDXtoBig(Sp.H)
                        Dim tf As Double = parentDS.convDXtoBig(Sp.Tf)
                        Dim twp As Double = parentDS.convDXtoBig(Sp.Tw)
                        Dim RStop1 As MOD_ConcreteSections.ReinforcementSet = Sp.RStop(0).clone
                        Dim RSbot1 As MOD_ConcreteSections.ReinforcementSet = Sp.RSbot(0).clone
                        Dim rv As MOD_Concrete.Rebar = Sp.Rv

                        Dim p4 As New sVertexType(insertPnt.x - W / 2, insertPnt.y + spacing)
                        Dim p5 As New sVertexType(insertPnt.x + W / 2, insertPnt.y + spacing)
                        Select Case Sp.Type
                            Case 0
                                ' StrongestInverte = 0
                            Case 1
                                'L - like inverted
                                Dim PT As New sVertexType(insertPnt.x - W / 2 + tf, insertPnt.y + spacing)

                                ' Type 1 splits the width at tf from the left face. For example, W
                                ' = 1 and tf = 0.3 give two dimensions, 0.7 and 0.3.
                                prj.entities.addLinearDimension(New sLinearDimension(p5, PT, 2, -h, txtHt, layerName, "ByLayer"))
                                prj.entities.addLinearDimension(New sLinearDimension(PT, p4, 2, -h, txtHt, layerName, "ByLayer"))
                            Case 2
                                'L - like right
                                Dim PT As New sVertexType(insertPnt.x + W / 2 - tf, insertPnt.y + spacing)
                                ' Type 2 splits the width at tf from the right face instead.
                                prj.entities.addLinearDimension(New sLinearDimension(p5, PT, 2, -h, txtHt, layerName, "ByLayer"))
                                prj.entities.addLinearDimension(New sLinearDimension(PT, p4, 2, -h, txtHt, layerName, "ByLayer"))
                        End Select

                        ' The top leader tip sits at the first top set's cover from the left face,
                        ' one text height above mid-span. The bottom leader, next, mirrors it from
                        ' the right face.
                        Dim C1 As Double = parentDS.convDXtoBig(RStop1.C)
                        Dim Insp As New sVertexType(insertPnt.x - W / 2 + C1, insertPnt.y + spacing / 2 + txtHt)
                        Dim Insp2 As New sVertexType(Insp.x - h * 0.5, Insp.y + h)
                        Dim Insp4 As New sVertexType(Insp.x - h, Insp.y + h)

                        Dim blck2 As sSimpleBlock = prj.entities.renderLeaderLine(Insp4, Insp, Insp2, txtHt, 0, layerName)
                        prj.entities.addSimpleBlock(blck2)
                        Dim ST As New sTextType(RStop1.R.Name, Insp4.x - txtHt * 0.5, Insp4.y - txtHt * 0.5, txtHt, 0, layerName, "ByLayer") With {.alignment = 11}
                        prj.entities.addLabel(ST)

                        C1 = parentDS.convDXtoBig(RSbot1.C)
                        Dim InspBot As New sVertexType(insertPnt.x + W / 2 - C1, insertPnt.y + spacing / 2 + txtHt)
                        Dim InspBot2 As New sVertexType(InspBot.x + h * 0.5, InspBot.y + h)
                        Dim InspBot4 As New sVertexType(InspBot.x + h, InspBot.y + h)

                        Dim blckBot As sSimpleBlock = prj.entities.renderLeaderLine(InspBot4, InspBot, InspBot2, txtHt, 0, layerName)
                        prj.entities.addSimpleBlock(blckBot)
                        Dim STBot As New sTextType(RSbot1.R.Name, InspBot4.x + txtHt * 0.5, InspBot4.y - txtHt * 0.5, txtHt, 0, layerName, "ByLayer")
                        prj.entities.addLabel(STBot)

                        ' One cover arrow per top set, centred half a cover from the left face and
                        ' spanning the cover. Each set steps 1.2 text heights lower so the labels
                        ' do not overlap. For example, txtHt = 0.2 puts them at mid-span, −0.24
                        ' and −0.48.
                        For i As Integer = 0 To Sp.RStop.Length - 1
                            Dim RStop_i As MOD_ConcreteSections.ReinforcementSet = Sp.RStop(i).clone
                            Dim N1 As Integer = RStop_i.N
                            Dim PCenter As New sVertexType(insertPnt.x - hp / 2, insertPnt.y)
                            Dim lenges As Double = parentDS.convDXtoBig(RStop_i.C)

                            Dim P1Text As New sVertexType(insertPnt.x - W / 2 + lenges / 2, insertPnt.y + spacing / 2 - (i * txtHt * 1.2))
                            Dim blck_3 As New sSimpleBlock("0", "ByLayer")
                            Dim txtOver As String = String.Format("{0:0.00} " & parentDS.thisSection.ProjectInfo.UnitD, (RStop_i.C))
                            blck_3 = renderArrowsOutsideHorizontal(P1Text, lenges, txtHt, txtOver, layerName, True, True)
                            prj.entities.addSimpleBlock(blck_3)
                        Next

                        ' The bottom sets mirror this on the right face, with text to the right of
                        ' the arrows.
                        For i As Integer = 0 To Sp.RSbot.Length - 1
                            Dim RSbot_i As MOD_ConcreteSections.ReinforcementSet = Sp.RSbot(i).clone
                            Dim N1 As Integer = RSbot_i.N
                            Dim PCenter As New sVertexType(insertPnt.x + hp / 2, insertPnt.y)
                            Dim lenges As Double = parentDS.convDXtoBig(RSbot_i.C)
                            Dim P1Text As New sVertexType(insertPnt.x + W / 2 - lenges / 2, insertPnt.y + spacing / 2 - (i * txtHt * 1.2))

                            Dim blck_3 As New sSimpleBlock("0", "ByLayer")
                            Dim txtOver As String = String.Format("{0:0.00} " & parentDS.thisSection.ProjectInfo.UnitD, (RSbot_i.C))
                            blck_3 = renderArrowsOutsideHorizontal(P1Text, lenges, txtHt, txtOver, layerName, False, True)
                            prj.entities.addSimpleBlock(blck_3)
                        Next


                    ' Tremie walls add no type-specific annotation on the last unit; their beam
                    ' label comes from the usesBeam block below.
                    Case wallType.TremieWall

                    ' Combined sheet piles get a designation leader near the sheet, 0.8 sheet
                    ' widths past the middle of the half span. Classes 28 and 46 start it on the
                    ' axis and bend it past half the wall width plus 2·h.
                    Case wallType.CombinedSheetPile
                        Dim DXs As Double = 0
                        Dim bSheet As Double = parentDS.convDXtoBig(thisWall.Sheet.b)
                        Dim P5 As sVertexType, P6 As sVertexType, P7 As sVertexType
                        Select Case thisWall.WallTypeClassIndex
                            Case 28
                                P5 = New sVertexType(insertPnt.x, insertPnt.y - spacing / 2 + bSheet * 0.8)
                                P6 = New sVertexType(P5.x - W / 2 - h * 2, P5.y - h * 0.5)
                                P7 = New sVertexType(P5.x - W / 2 - h * 2, P5.y - h * 1.5)
                            Case 46
                                P5 = New sVertexType(insertPnt.x, insertPnt.y - spacing / 2 + bSheet * 0.8)
                                P6 = New sVertexType(P5.x - W / 2 - h * 2, P5.y - h * 0.5)
                                P7 = New sVertexType(P5.x - W / 2 - h * 2, P5.y - h * 1.5)
                            Case Else
                                P5 = New sVertexType(insertPnt.x - W / 2 + DXs, insertPnt.y - spacing / 2 + bSheet * 0.8)
                                P6 = New sVertexType(P5.x - h * 2, P5.y - h * 0.5)
                                P7 = New sVertexType(P5.x - h * 2, P5.y - h * 1.5)
                        End Select
                        Dim blck2 As sSimpleBlock = prj.entities.renderLeaderLine(P7, P5, P6, txtHt, 0, layerName)
                        prj.entities.addSimpleBlock(blck2)
                        Dim txt As New sTextType(thisWall.Sheet.Designation, P7.x, P7.y - txtHt * 1.3, txtHt, 0, layerName, "ByLayer") With {.alignment = 10}
                        prj.entities.addLabel(txt)

                    Case Else
                End Select

                ' Walls that use a beam get a leader to the beam's left edge, labelled with its
                ' designation. An alternate tangent pile is shifted by the pile offset, as in
                ' renderMainPile.
                If usesBeam() Then
                    Dim Hbeam As Double = parentDS.convDXtoBig(thisWall.Beam.D)
                    Dim tf As Double = parentDS.convDXtoBig(thisWall.Beam.tf)
                    Dim bf As Double = parentDS.convDXtoBig(thisWall.Beam.bf)
                    Dim dx As Double = 0
                    If isAlternate And thisWall.WallType = wallType.TangentPile Then dx = thisWall.PileOffset
                    Dim P5 As New sVertexType(insertPnt.x - Hbeam / 2 + dx, insertPnt.y)
                    Dim P6 As New sVertexType(P5.x - h * 1.5, P5.y + h)
                    Dim P7 As New sVertexType(P5.x - h * 1.5, P5.y + h * 3)
                    Dim blck2 As sSimpleBlock = prj.entities.renderLeaderLine(P7, P5, P6, txtHt, 0, layerName)
                    prj.entities.addSimpleBlock(blck2)
                    Dim txt As New sTextType(thisWall.Beam.DES, P7.x, P7.y + txtHt * 0.3, txtHt, 0, layerName, "ByLayer") With {.alignment = 10}
                    prj.entities.addLabel(txt)
                    ' Double-channel gaps are dimensioned on the right face for classes 4, 12, 17
                    ' and 43. The text is overridden with convDXtoSmall of the converted offset,
                    ' formatted to two decimals with UnitD.
                    If thisWall.UseDoubleChannel Then
                        Select Case thisWall.WallTypeClassIndex
                            Case 4, 12, 17
                                Dim T1 As Double = parentDS.convDXtoBig(thisWall.ChannelOffset)
                                Dim P1r As New sVertexType(insertPnt.x + W / 2, insertPnt.y + T1 / 2)
                                Dim P2r As New sVertexType(insertPnt.x + W / 2, insertPnt.y - T1 / 2)
                                Dim s0 As String = String.Format("{0:0.00} " & parentDS.thisSection.ProjectInfo.UnitD, parentDS.convDXtoSmall(T1))
                                prj.entities.addLinearDimension(New sLinearDimension(P1r, P2r, 1, h, txtHt, layerName, "ByLayer")).textOverride = s0
                            Case 43
                                Dim T1 As Double = parentDS.convDXtoBig(thisWall.ChannelOffset)
                                Dim P1r As New sVertexType(insertPnt.x + W / 2, insertPnt.y + T1 / 2)
                                Dim P2r As New sVertexType(insertPnt.x + W / 2, insertPnt.y - T1 / 2)
                                Dim s0 As String = String.Format("{0:0.00} " & parentDS.thisSection.ProjectInfo.UnitD, parentDS.convDXtoSmall(T1))
                                prj.entities.addLinearDimension(New sLinearDimension(P1r, P2r, 1, h, txtHt, layerName, "ByLayer")).textOverride = s0

                        End Select
                    End If
                End If

                ' Cage classes 0, 8 and 14: a leader to the first top set, labelled with its bar
                ' name; one cover arrow per top set, stepped 1.2 text heights apart; and a leader
                ' to the tie, labelled name/spacing. These come after the usesBeam annotations.
                Select Case thisWall.WallTypeClassIndex
                    Case 0, 8, 14
                        Dim Sp As MOD_ConcreteSections.ConcreteSection = thisWall.Diaphragm(0)
                        Dim Hsec As Double = parentDS.convDXtoBig(Sp.H)
                        Dim tf As Double = parentDS.convDXtoBig(Sp.Tf)
                        Dim twp As Double = parentDS.convDXtoBig(Sp.Tw)
                        Dim RStop1 As MOD_ConcreteSections.ReinforcementSet = Sp.RStop(0).clone
                        Dim RSbot1 As MOD_ConcreteSections.ReinforcementSet = Sp.RSbot(0).clone
                        Dim rv As MOD_Concrete.Rebar = Sp.Rv

                        Dim p4 As New sVertexType(insertPnt.x - W / 2, insertPnt.y + spacing)
                        Dim p5 As New sVertexType(insertPnt.x + W / 2, insertPnt.y + spacing)

                        Dim lenges As Double = parentDS.convDXtoBig(RStop1.C)
                        Dim PTop As New sVertexType(insertPnt.x + W / 2 - lenges, insertPnt.y)
                        Dim InsTop2 As New sVertexType(PTop.x + h * 0.5, PTop.y + h)
                        Dim InsTop4 As New sVertexType(PTop.x + h, PTop.y + h)
                        Dim blck2 As sSimpleBlock = prj.entities.renderLeaderLine(InsTop4, PTop, InsTop2, txtHt, 0, layerName)
                        prj.entities.addSimpleBlock(blck2)
                        Dim ST As New sTextType(RStop1.R.Name, InsTop4.x + txtHt * 0.5, InsTop4.y - txtHt * 0.5, txtHt, 0, layerName, "ByLayer")
                        prj.entities.addLabel(ST)

                        For i As Integer = 0 To Sp.RStop.Length - 1
                            Dim RStop_i As MOD_ConcreteSections.ReinforcementSet = Sp.RStop(i).clone
                            Dim N1 As Integer = RStop_i.N
                            Dim PCenter As New sVertexType(insertPnt.x - Hsec / 2, insertPnt.y)
                            Dim lengesI As Double = parentDS.convDXtoBig(RStop_i.C)
                            Dim P1Text As New sVertexType(insertPnt.x - W / 2 + lengesI / 2, insertPnt.y - (i * txtHt * 1.2))
                            Dim blck_3 As New sSimpleBlock("0", "ByLayer")
                            Dim txtOver As String = String.Format("{0:0.00} " & parentDS.thisSection.ProjectInfo.UnitD, (RStop_i.C))
                            blck_3 = renderArrowsOutsideHorizontal(P1Text, lengesI, txtHt, txtOver, layerName, True, True)
                            prj.entities.addSimpleBlock(blck_3)
                        Next

                        Dim Rmain As Double = parentDS.convDXtoBig(RStop1.R.D) / 2
                        Dim RBT As Double = parentDS.convDXtoBig(rv.D)
                        ' Cbot is the distance from the face to the tie centreline: cover minus
                        ' main-bar radius minus half the tie diameter. For example, 0.075 − 0.0125
                        ' − 0.005 = 0.0575.
                        Dim Cbot As Double = parentDS.convDXtoBig(RStop1.C) - Rmain - RBT / 2

                        Dim PBot As New sVertexType(insertPnt.x + W / 2 - Cbot, insertPnt.y)
                        ' PTop.y and PBot.y are both insertPnt.y, so using PTop here places the
                        ' tie leader level with the pile centre, h below it.
                        Dim InsBot2 As New sVertexType(PBot.x + h * 0.5, PTop.y - h)
                        Dim InsBot4 As New sVertexType(PBot.x + h, PTop.y - h)
                        Dim blck4 As sSimpleBlock = prj.entities.renderLeaderLine(InsBot4, PBot, InsBot2, txtHt, 0, layerName)
                        prj.entities.addSimpleBlock(blck4)
                        ' The label joins the tie bar name with Sv as stored, one decimal. For
                        ' example, "T10/0.2" comes from a name "T10" and Sv = 0.2.
                        Dim ST1 As New sTextType(String.Format(rv.Name & "/{0:0.0}", Sp.Sv), InsBot4.x + txtHt * 0.5, InsBot4.y - txtHt * 0.5, txtHt, 0, layerName, "ByLayer")
                        prj.entities.addLabel(ST1)
                End Select



            End If

            Return blck
        End Function

        ''' <summary>
        ''' Draws one row of filled bar circles in plan, numBars long, spread over a length S. By
        ''' default the row runs in +y, SS in from startPnt, and is moved across by the cover C: +C
        ''' for the top face and −C for the other face. noHorOffset drops the cover shift.
        ''' horizontal lays the row along +x at startPnt.y.
        ''' </summary>
        Friend Sub renderRebarsTop(blck As classEntitiesCollection, ByRef parentDS As encapDesignSection, rebars As MOD_ConcreteSections.ReinforcementSet, clearSmall As Double,
                                   ByRef startPnt As sVertexType, numBars As Integer, S As Double, isTop As Boolean, layername As String,
                                   Optional horizontal As Boolean = False, Optional noHorOffset As Boolean = False)
            Dim R2 As Double = parentDS.convDXtoBig(rebars.R.D) / 2
            Dim C As Double = parentDS.convDXtoBig(rebars.C)
            Dim SS As Double = parentDS.convDXtoBig(clearSmall)
            ' The bars fill S less the end clearance SS at both ends, and Math.Max keeps a single
            ' bar from dividing by zero. For example, S = 2, SS = 0.1 and 5 bars give a pitch of
            ' 0.45, with bars at 0.1, 0.55, 1.0, 1.45 and 1.9.
            Dim clr As Double = (S - 2 * SS) / Math.Max(numBars - 1, 1)

            ' A lone vertical bar is centred: with SS = S/2 it lands at mid-length. numBars of 0
            ' or less draws nothing, since the loop is empty.
            If numBars = 1 And Not horizontal Then
                clr = S / 2
                SS = clr
            End If
            Dim insertPnt As sVertexType
            If noHorOffset Then
                insertPnt = New sVertexType(startPnt.x, startPnt.y + SS)
            Else
                If isTop Then
                    insertPnt = New sVertexType(startPnt.x + C, startPnt.y + SS)

                Else
                    insertPnt = New sVertexType(startPnt.x - C, startPnt.y + SS)

                End If
            End If
            For i As Integer = 0 To numBars - 1
                If horizontal Then
                    ' In horizontal mode, subtracting SS undoes the +SS added to insertPnt, so the
                    ' row lies exactly at startPnt.y.
                    blck.addCircle(New sCircleType(New sVertexType(insertPnt.x + clr * i, insertPnt.y - SS), R2) With {.layer = layername, .isFilled = True})
                Else
                    Dim up As sCircleType = New sCircleType(New sVertexType(insertPnt.x, insertPnt.y + clr * i), R2) With {.layer = layername, .isFilled = True}
                    blck.addCircle(up)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Draws bars in elevation as filled strips one bar diameter wide, from startPnt over a
        ''' height ht; a negative ht runs downward. Only horizontal mode draws numBars strips,
        ''' stepping in x. Otherwise one strip is drawn, and S and numBars only affect a pitch that
        ''' is never used.
        ''' </summary>
        Friend Sub renderRebarsSide(blck As classEntitiesCollection, ByRef parentDS As encapDesignSection, rebars As MOD_ConcreteSections.ReinforcementSet, clearSmall As Double,
                                    ByRef startPnt As sVertexType, numBars As Integer, ht As Double, S As Double, layername As String, horizontal As Boolean,
                                    Optional noHorOffset As Boolean = False)
            Dim R2 As Double = parentDS.convDXtoBig(rebars.R.D) / 2
            Dim C As Double = parentDS.convDXtoBig(rebars.C)
            Dim SS As Double = parentDS.convDXtoBig(clearSmall)
            Dim clr As Double = (S - 2 * SS) / Math.Max(numBars - 1, 1)

            Dim insertPnt As sVertexType
            If noHorOffset Then
                insertPnt = New sVertexType(startPnt.x, startPnt.y)
            Else
                ' Without noHorOffset the strip starts one cover to the right of startPnt; inside
                ' faces pass a pre-shifted point with noHorOffset set.
                insertPnt = New sVertexType(startPnt.x + C, startPnt.y)
            End If

            Dim N1 As Integer
            If horizontal Then
                N1 = numBars - 1
            Else
                N1 = 0
            End If
            For i As Integer = 0 To N1
                Dim line1 As slineType = New slineType(insertPnt.x + clr * i, insertPnt.y, insertPnt.x + clr * i, insertPnt.y + ht, layername, "ByLayer")
                ' The line is widened into a closed polyline by the full bar diameter, then
                ' hatched solid.
                Dim line1pl As sPolylineType = line1.extrude(-R2 * 2, True, False)
                blck.addPolyline(line1pl)
                blck.addHatch(New sHatchType(line1pl))
            Next


        End Sub

        ''' <summary>
        ''' Draws a circular pile's rebar cage in elevation for class indices 0, 8 and 14; any other
        ''' class draws nothing. Vertical bars are placed where the bar ring projects onto the
        ''' drawing plane. Ties or a spiral are then drawn at the pitch Sv over the pile length.
        ''' </summary>
        Friend Sub renderMainPileSide(blck As classEntitiesCollection, ByRef parentDS As encapDesignSection, rWall As MOD_Walls.Wall, ByRef insertPnt As sVertexType, isAlternate As Boolean)
            Dim bm As encapSteelBeam = New encapSteelBeam(thisWall.Beam)
            Dim dx As Double = 0
            ' The alternate-pile shift applies only to tangent walls with UsePileOffset set.
            If thisWall.UsePileOffset And thisWall.WallType = wallType.TangentPile Then
                If isAlternate Then dx = thisWall.PileOffset
            End If
            Dim D1 As Double = rWall.W
            Select Case rWall.WallTypeClassIndex
                Case 0, 8, 14
                    Dim Sp As MOD_ConcreteSections.ConcreteSection = rWall.Diaphragm(0)
                    Dim RR As MOD_Concrete.Rebar = Sp.Rv, Dv As Double = parentDS.convDXtoBig(RR.D)
                    Dim L As Double = If(isElement, thisElement.L, thisWallInstance.L)
                    Dim insPnt As New sVertexType(insertPnt.x + dx, insertPnt.y)
                    Dim RStop As MOD_ConcreteSections.ReinforcementSet = Sp.RStop(0).clone
                    Dim Nt As Integer = RStop.N
                    ' DX1 is the radius to the bar centres: half the pile width less the converted
                    ' cover. For example, W = 0.9 and C = 0.075 give 0.375.
                    Dim DX1 As Double = D1 / 2 - parentDS.convDXtoBig(RStop.C)
                    Dim ang As Double = 360 / Nt
                    Dim DR As Double = parentDS.convDXtoBig(RStop.R.D)
                    ' Only angles 0 to 180 are drawn, since the far half of the ring projects onto
                    ' the same x positions. For example, Nt = 8 gives steps of 45, so bars at 0,
                    ' 45, 90, 135 and 180, each placed at the x of themA_deg at angle − 90 and
                    ' radius DX1.
                    For ass As Double = 0 To 180 Step ang
                        Dim Xi As Double = insPnt.themA_deg(ass - 90, DX1).x
                        Dim line1 As New slineType(Xi, insPnt.y, Xi, insPnt.y - L, layerName_Rebars, "ByLayer")
                        Dim pl2 As sPolylineType = line1.extrude(DR, True, False)
                        blck.addPolyline(pl2)
                        blck.addHatch(New sHatchType(pl2))
                    Next

                    Dim sv As Double = parentDS.convDXtoBig(Sp.Sv)
                    If sv > 0 Then
                        ' Ties are spaced evenly, with equal end gaps of at least half a pitch.
                        ' For example, L = 10 and sv = 0.3: 33 ties leave Ex = 0.05 at each end,
                        ' which is under 0.15. That drops one tie and sets Ex = 0.2, so 33 ties
                        ' run from 0.2 to 9.8 below the top.
                        Dim N1 As Integer = L / sv, Ex As Double = (L - N1 * sv) / 2
                        If Ex < sv / 2 Then N1 = N1 - 1 : Ex += sv / 2
                        ' Each tie spans the cage width plus one bar diameter, from DX1 + DR left
                        ' of insertPnt.x to the same distance right.
                        Dim sta_x As Double = insertPnt.x - DX1 - DR, dd As Double = (DX1 + DR) * 2
                        For i As Integer = 0 To N1
                            ' Spiral: each turn is a solid line dropping half a pitch across the
                            ' front, and a dashed line climbing back from one pitch down. The
                            ' final turn has no dashed back line, so the spiral ends at the last
                            ' solid segment.
                            If Sp.IsSpiral Then
                                Dim line1 As New slineType(sta_x, insPnt.y - sv * i - Ex, sta_x + dd, insPnt.y - sv * i - sv / 2 - Ex, layerName_Rebars, "ByLayer")
                                Dim pl2 As sPolylineType = line1.extrude(Dv, True, True)
                                blck.addPolyline(pl2)
                                blck.addHatch(New sHatchType(pl2))

                                Dim line2 As New slineType(sta_x, insPnt.y - sv * i - sv - Ex, sta_x + dd, insPnt.y - sv * i - sv / 2 - Ex, layerName_Rebars, "ByLayer")


                                If i <> N1 Then
                                    Dim pl3 As sPolylineType = line2.extrude(Dv, True, True)
                                    pl3.lineType = "DASH" : pl3.lineTypeScale = 0.5
                                    blck.addPolyline(pl3)
                                End If

                            Else
                                Dim line1 As New slineType(sta_x, insPnt.y - sv * i - Ex, sta_x + dd, insPnt.y - sv * i - Ex, layerName_Rebars, "ByLayer")
                                Dim pl2 As sPolylineType = line1.extrude(Dv, True, True)
                                blck.addPolyline(pl2)
                                blck.addHatch(New sHatchType(pl2))
                            End If


                        Next


                    End If
                Case Else

            End Select

        End Sub

        ''' <summary>
        ''' True for class indices 5, 13 and 19; for soldier-pile, secant, tangent and combined
        ''' walls whose PileType is 1 to 4; and for every tremie wall. renderSectionDimensions uses
        ''' it to decide whether to label the beam.
        ''' </summary>
        Friend Function usesBeam() As Boolean
            Select Case thisWall.WallTypeClassIndex
                Case 5, 13, 19
                    Return True
            End Select

            Select Case thisWall.WallType
                Case wallType.SoldierPileLagging, wallType.SecantPile, wallType.TangentPile, wallType.CombinedSheetPile
                    Select Case thisWall.PileType
                        Case 1, 2, 3, 4
                            Return True
                    End Select
                Case wallType.TremieWall
                    Return True
            End Select

            Return False

        End Function

        ''' <summary>
        ''' Draws one pile in plan at insertPnt. Cage classes get rings of bars and a tie annulus,
        ''' channel classes get paired sections, and others get a single beam or nothing. Last comes
        ''' the pile circle of diameter W. Alternate tangent piles are shifted by PileOffset in x.
        ''' </summary>
        Friend Sub renderMainPile(blck As classEntitiesCollection, ByRef parentDS As encapDesignSection, rWall As MOD_Walls.Wall, ByRef insertPnt As sVertexType, isAlternate As Boolean)
            Dim bm As encapSteelBeam = New encapSteelBeam(thisWall.Beam)
            Dim dx As Double = 0
            If thisWall.UsePileOffset And thisWall.WallType = wallType.TangentPile Then
                If isAlternate Then dx = thisWall.PileOffset
            End If
            Dim D1 As Double = rWall.W
            Select Case rWall.WallTypeClassIndex
                Case 0, 8, 14
                    Dim Sp As MOD_ConcreteSections.ConcreteSection = rWall.Diaphragm(0)
                    ' Each top reinforcement set draws its own ring: Nt bars, starting one step
                    ' past 0 and ending at 360, so 360 and 0 are not both drawn.
                    For asd As Integer = 0 To Sp.RStop.Length - 1
                        Dim RStop As MOD_ConcreteSections.ReinforcementSet = Sp.RStop(asd).clone
                        Dim RR As MOD_Concrete.Rebar = Sp.Rv
                        Dim Nt As Integer = RStop.N
                        Dim DX1 As Double = D1 / 2 - parentDS.convDXtoBig(RStop.C)
                        Dim ang As Double = 360 / Nt
                        Dim insPnt As New sVertexType(insertPnt.x + dx, insertPnt.y)
                        Dim DR As Double = parentDS.convDXtoBig(RStop.R.D) / 2
                        Dim ds As Double = parentDS.convDXtoBig(RR.D)
                        For ass As Double = ang To 360 Step ang
                            blck.addCircle(New sCircleType(insPnt.themA_deg(ass, DX1), DR) With {.layer = layerName_Rebars, .isFilled = True})
                        Next
                        ' The bar ring's outer edge is outlined at DX1 + DR. The tie is a filled
                        ' annulus from there out to DX1 + DR + tie diameter.
                        blck.addCircle(New sCircleType(insPnt, DX1 + DR)).layer = layerName_Rebars
                        Dim tra As New sCircleType(insPnt, DX1 + DR + ds) With {.layer = layerName_Rebars, .isFilled = True, .isFilledInsideRadius = DX1 + DR}
                        blck.addCircle(tra).layer = layerName_Rebars
                    Next

                Case 4, 12, 17
                    ' Channel pairs sit half the channel offset plus half a flange width from the
                    ' centre. For example, converted values 0.2 and 0.1 give T1 = 0.15. Classes 4,
                    ' 12 and 17 face the two sections opposite ways; class 43 faces both the same
                    ' way.
                    Dim T1 As Double = parentDS.convDXtoBig(rWall.ChannelOffset / 2) + parentDS.convDXtoBig(bm.thisBeam.bf) / 2
                    bm.renderSection(blck, parentDS, insertPnt.x + dx, insertPnt.y + T1, 90, layerName_Beams)
                    bm.renderSection(blck, parentDS, insertPnt.x + dx, insertPnt.y - T1, -90, layerName_Beams)

                Case 43
                    Dim T1 As Double = parentDS.convDXtoBig(rWall.ChannelOffset / 2) + parentDS.convDXtoBig(bm.thisBeam.bf) / 2
                    bm.renderSection(blck, parentDS, insertPnt.x + dx, insertPnt.y + T1, 90, layerName_Beams)
                    bm.renderSection(blck, parentDS, insertPnt.x + dx, insertPnt.y - T1, 90, layerName_Beams)

                Case 5, 13, 19
                    ' Classes 5, 13 and 19 draw one section shifted a quarter flange width in +y.
                    Dim T1 As Double = parentDS.convDXtoBig(bm.thisBeam.bf) / 4
                    bm.renderSection(blck, parentDS, insertPnt.x + dx, insertPnt.y + T1, 90, layerName_Beams)


                ' Classes 6, 11 and 18 draw no reinforcement or beam, only the pile circle below.
                Case 6, 11, 18


                Case Else
                    bm.renderSection(blck, parentDS, insertPnt.x + dx, insertPnt.y, 90, layerName_Beams)
            End Select

            Dim h As Double = parentDS.convDXtoBig(bm.thisBeam.D)
            Dim tf As Double = parentDS.convDXtoBig(bm.thisBeam.tf)

            ' Combined sheet piles never get the circle. For other walls it is drawn only when the
            ' pile is more than 0.001 wider than the beam depth, or when PileType is 0, 8 or 14.
            If Not thisWall.WallType = wallType.CombinedSheetPile Then
                Dim h1 As sCircleType = New sCircleType(New sVertexType(insertPnt.x + dx, insertPnt.y), D1 / 2)
                If D1 - h > 0.001 Or thisWall.PileType = 0 Or thisWall.PileType = 8 Or thisWall.PileType = 14 Then
                    blck.addCircle(h1).layer = layerName_Walls
                End If
            End If


        End Sub

        ''' <summary>
        ''' Draws a main pile, then, unless it is the last one, the secondary piles of the span up
        ''' to the next main pile. They are drawn as arcs cut at the circle intersections so
        ''' overlaps are not drawn twice. The next main pile is used only for its intersections and
        ''' is drawn by its own call.
        ''' </summary>
        Friend Sub renderSecantPile(blck As classEntitiesCollection, ByRef parentDS As encapDesignSection, rWall As MOD_Walls.Wall, ByRef insertPnt As sVertexType, spacing As Double, isAlternate As Boolean, Optional isLast As Boolean = False)
            renderMainPile(blck, parentDS, thisWall, insertPnt, isAlternate)
            Dim D1 As Double = rWall.W
            If isLast Then Exit Sub
            Dim D2 As Double
            ' D2 is the secondary pile radius: half the separate secondary size when set,
            ' otherwise half the main pile width.
            If thisWall.Secant_EmptyPile_Different Then
                D2 = thisWall.Secant_EmptyPile_Size / 2
            Else
                D2 = D1 / 2

            End If
            Dim N1 As Integer = thisWall.Secant_NemptyPiles
            Dim S As Double = spacing - D1
            Dim Sm As Double = D2 * 2 * N1
            ' The overlap per joint spreads the total secondary diameters over the clear gap and
            ' the N1 + 1 joints. For example, D1 = 0.8, spacing 1.2, one pile of radius 0.4: S =
            ' 0.4, Sm = 0.8, DD = 0.2. The secondary then sits at y + 0.6, mid-span, overlapping
            ' each main pile by 0.2.
            Dim DD As Double = (Sm - S) / (N1 + 1)
            Dim Ax As New sVertexType(insertPnt.x, insertPnt.y + D1 / 2)
            Dim lst As New List(Of sCircleType)
            lst.Add(New sCircleType(New sVertexType(insertPnt.x, insertPnt.y), D1 / 2))
            For i As Integer = 1 To N1
                ' Secondary centres start from the main pile's face (Ax.y = y + D1/2), then step
                ' by one diameter less the overlap.
                lst.Add(New sCircleType(New sVertexType(Ax.x, Ax.y + D2 - DD + (i - 1) * (D2 * 2 - DD)), D2))
            Next
            lst.Add(New sCircleType(New sVertexType(insertPnt.x, insertPnt.y + spacing), D1 / 2))
            Dim lst2 As New List(Of List(Of sVertexType))
            ' lst holds main pile, secondaries and next main pile in order. lst2(i) holds the
            ' intersection points of circle i with circle i + 1.
            For i As Integer = 0 To lst.Count - 2
                lst2.Add(lst(i).intersectWithCirce(lst(i + 1)))
            Next
            For i As Integer = 0 To lst2.Count - 2
                Dim pts0 As List(Of sVertexType) = lst2(i)
                Dim pts1 As List(Of sVertexType) = lst2(i + 1)
                Dim C0 As sCircleType = lst(i + 1)
                Dim C1 As sCircleType = lst(i + 2)
                ' Cases 0 and 2 draw, for circle i + 1, its two side arcs between the neighbouring
                ' intersections, and the cap of circle i + 2 between its own two intersection
                ' points. Case 1 does the same only when N1 = 2. Otherwise, with five circles, it
                ' draws lst(2) whole.
                Select Case i
                    Case 0, 2
                        ' A missing intersection list draws the whole circle. A list with fewer
                        ' than two points draws nothing for that pair.
                        If Not pts0 Is Nothing And Not pts1 Is Nothing Then
                            If pts0.Count > 1 And pts1.Count > 1 Then
                                blck.addArc(arcCenterAndPoints(C0.center, C0.radius, pts0(0), pts1(0), False)).layer = layerName_Walls
                                blck.addArc(arcCenterAndPoints(C0.center, C0.radius, pts0(1), pts1(1), False)).layer = layerName_Walls
                                blck.addArc(arcCenterAndPoints(C1.center, C1.radius, pts1(1), pts1(0), False)).layer = layerName_Walls
                            End If
                        Else
                            blck.addCircle(C0).layer = layerName_Walls
                        End If

                    Case 1
                        If N1 = 2 Then
                            If Not pts0 Is Nothing And Not pts1 Is Nothing Then
                                If pts0.Count > 1 And pts1.Count > 1 Then
                                    blck.addArc(arcCenterAndPoints(C0.center, C0.radius, pts0(0), pts1(0), False)).layer = layerName_Walls
                                    blck.addArc(arcCenterAndPoints(C0.center, C0.radius, pts0(1), pts1(1), False)).layer = layerName_Walls
                                    blck.addArc(arcCenterAndPoints(C1.center, C1.radius, pts1(1), pts1(0), False)).layer = layerName_Walls
                                End If
                            Else
                                blck.addCircle(C0).layer = layerName_Walls
                            End If

                        Else
                            If lst.Count = 5 Then
                                blck.addCircle(lst(2)).layer = layerName_Walls
                            End If
                        End If
                    Case Else
                End Select

            Next
        End Sub

        ''' <summary>
        ''' Draws a concrete panel in elevation from startPnt downward: the section outline and, for
        ''' StrongestInverte and TSectionInverte, the bar strips. For StrongestInverte the ties are
        ''' drawn as well. The length comes from the element or instance unless customL is zero or
        ''' more, which the lagging drawing in render uses.
        ''' </summary>
        Friend Sub renderDiaphragmWallSide(blck As classEntitiesCollection, ByRef parentDS As encapDesignSection, thisConcrete As MOD_ConcreteSections.ConcreteSection, ByRef startPnt As sVertexType, layerName As String, customL As Double)
            Dim part3 As Double, D1 As Double
            If isElement Then
                part3 = thisWall.W
                D1 = thisElement.L
            Else
                part3 = thisWall.W
                D1 = thisWallInstance.L
            End If
            If customL >= 0 Then D1 = customL


            Dim H As Double = parentDS.convDXtoBig(thisConcrete.H)
            Dim tf As Double = parentDS.convDXtoBig(thisConcrete.Tf)

            ' StrongestInverte: one rectangle H wide, outer bars one cover in from the left face,
            ' inner bars one cover in from the right face, and horizontal ties across.
            If thisConcrete.Type = MOD_ConcreteSections.ConcreteSection.typeConcrSection.StrongestInverte Then
                ' L - like inverted as default
                Dim mainHatch As sHatchType = blck.addFilledRectangle(startPnt.x, startPnt.y, H, -D1, layerName)
                mainHatch.drawBoundary = True : mainHatch.closed = True
                mainHatch.fixedScale = True
                mainHatch.fillColor = 254 : mainHatch.textureScale = 0.7

                'Draw outside Rebars
                Dim rstop As MOD_ConcreteSections.ReinforcementSet = thisConcrete.RStop(0).clone
                For i As Integer = 0 To thisConcrete.RStop.Length - 1
                    Dim rback As MOD_ConcreteSections.ReinforcementSet = thisConcrete.RStop(i).clone
                    Dim NBack As Integer = rback.N
                    ' Every outer set is given the first set's cover as its clear distance. part3,
                    ' the wall width, is passed as the pitch length, which has no effect because
                    ' renderRebarsSide draws a single strip here.
                    renderRebarsSide(blck, parentDS, rback, rstop.C, startPnt, NBack, -D1, part3, layerName_Rebars, False)
                Next

                'Draw inside rebars
                Dim rbot As MOD_ConcreteSections.ReinforcementSet = thisConcrete.RSbot(0).clone
                For i As Integer = 0 To thisConcrete.RSbot.Length - 1
                    Dim rfront As MOD_ConcreteSections.ReinforcementSet = thisConcrete.RSbot(i).clone
                    Dim NFront As Integer = rfront.N
                    Dim insPntFront As sVertexType = New sVertexType(startPnt.x + H - parentDS.convDXtoBig(rfront.C), startPnt.y)
                    renderRebarsSide(blck, parentDS, rfront, rbot.C, insPntFront, NFront, -D1, part3, layerName_Rebars, False, True)
                Next

                Dim rv As MOD_Concrete.Rebar = thisConcrete.Rv
                Dim ES As Double = parentDS.convDXtoBig(rv.D)

                Dim Sv As Double = parentDS.convDXtoBig(thisConcrete.Sv)
                If Sv > 0 Then
                    ' The tie count and end gap follow the same rule as renderMainPileSide: for
                    ' example, D1 = 10 and Sv = 0.3 give 33 ties from 0.2 to 9.8 below the top.
                    Dim N1 As Integer = D1 / Sv, Ex As Double = (D1 - N1 * Sv) / 2
                    If Ex < Sv / 2 Then N1 = N1 - 1 : Ex += Sv / 2

                    ' DBstop and DBbot are the distances from each face to the near edge of the
                    ' main bars: cover less the bar radius.
                    Dim DBstop As Double = parentDS.convDXtoBig(rstop.C) - parentDS.convDXtoBig(rstop.R.D) / 2
                    Dim DBbot As Double = parentDS.convDXtoBig(rbot.C) - parentDS.convDXtoBig(rbot.R.D) / 2

                    ' Ties run from half a tie diameter outside the outer bars to the same
                    ' distance past the inner bars, measured across part3. For example, part3 = 1,
                    ' DBstop = DBbot = 0.06 and ES = 0.012 give a tie 0.892 long, starting 0.054
                    ' from the left face.
                    Dim deD As Double = part3 - DBstop - DBbot + ES
                    Dim sta_x As Double = startPnt.x + DBstop - ES / 2

                    For i As Integer = 0 To N1
                        Dim line1 As New slineType(sta_x, startPnt.y - Sv * i - Ex, sta_x + deD, startPnt.y - Sv * i - Ex, layerName_Rebars, "ByLayer")
                        Dim pl1 As sPolylineType = line1.extrude(ES, True, True)
                        blck.addPolyline(pl1)
                        blck.addHatch(New sHatchType(pl1))
                    Next
                End If

            ElseIf thisConcrete.Type = MOD_ConcreteSections.ConcreteSection.typeConcrSection.TSectionInverte Then

                ' Inverted T: flange strip tf wide on the left, then web strip H − tf. Outer bars
                ' are referenced to the left face and inner bars to the right face; no ties are
                ' drawn.
                Dim mainHatch As sHatchType = blck.addFilledRectangle(startPnt.x, startPnt.y, tf, -D1, layerName)
                mainHatch.drawBoundary = True : mainHatch.closed = True
                mainHatch.fixedScale = True
                mainHatch.fillColor = 254 : mainHatch.textureScale = 0.7


                Dim secHatch As sHatchType = blck.addFilledRectangle(startPnt.x + tf, startPnt.y, H - tf, -D1, layerName)
                secHatch.drawBoundary = True : secHatch.closed = True
                secHatch.fixedScale = True
                secHatch.fillColor = 254 : secHatch.textureScale = 0.7

                'Draw outside Rebars
                For i As Integer = 0 To thisConcrete.RStop.Length - 1
                    Dim rstop As MOD_ConcreteSections.ReinforcementSet = thisConcrete.RStop(i).clone
                    Dim NStop As Integer = rstop.N
                    renderRebarsSide(blck, parentDS, rstop, rstop.C, startPnt, NStop, -D1, part3, layerName_Rebars, False)
                Next

                'Draw inside rebars
                For i As Integer = 0 To thisConcrete.RSbot.Length - 1
                    Dim rbot As MOD_ConcreteSections.ReinforcementSet = thisConcrete.RSbot(i).clone
                    Dim NBot As Integer = rbot.N
                    Dim insPntBot As sVertexType = New sVertexType(startPnt.x + H - parentDS.convDXtoBig(rbot.C), startPnt.y)
                    renderRebarsSide(blck, parentDS, rbot, rbot.C, insPntBot, NBot, -D1, part3, layerName_Rebars, False, True)
                Next



            ElseIf thisConcrete.Type = MOD_ConcreteSections.ConcreteSection.typeConcrSection.TSectionDritto Then

                ' Upright T: the same two strips mirrored, with the flange on the right; no bars
                ' are drawn in this case.
                Dim secHatch As sHatchType = blck.addFilledRectangle(startPnt.x + H - tf, startPnt.y, tf, -D1, layerName)
                secHatch.drawBoundary = True : secHatch.closed = True
                secHatch.fixedScale = True
                secHatch.fillColor = 254 : secHatch.textureScale = 0.7


                Dim mainHatch As sHatchType = blck.addFilledRectangle(startPnt.x, startPnt.y, H - tf, -D1, layerName)
                mainHatch.drawBoundary = True : mainHatch.closed = True
                mainHatch.fixedScale = True
                mainHatch.fillColor = 254 : mainHatch.textureScale = 0.7


            End If

        End Sub


        ''' <summary>
        ''' Draws one concrete panel in plan, H thick and centred on insertPnt.x, running S in +y.
        ''' The rectangle and both T shapes add bars on both faces. The T shapes also add optional
        ''' inner-flange bars and a second web layer, plus side bars along both web edges. The
        ''' outline is drawn as a hatch. RStop and RSbot must each hold at least one set.
        ''' </summary>
        Friend Sub renderDiaphragmWallTop(blck As classEntitiesCollection, ByRef parentDS As encapDesignSection, thisConcrete As MOD_ConcreteSections.ConcreteSection, ByRef insertPnt As sVertexType, S As Double)
            Dim H As Double = parentDS.convDXtoBig(thisConcrete.H)
            Dim tf As Double = parentDS.convDXtoBig(thisConcrete.Tf)
            Dim w As Double = parentDS.convDXtoBig(thisConcrete.Tw)
            Dim rstop As MOD_ConcreteSections.ReinforcementSet = thisConcrete.RStop(0).clone
            Dim rbot As MOD_ConcreteSections.ReinforcementSet = thisConcrete.RSbot(0).clone
            Dim rv As MOD_Concrete.Rebar = thisConcrete.Rv

            If thisConcrete.Type = MOD_ConcreteSections.ConcreteSection.typeConcrSection.StrongestInverte Then
                For i As Integer = 0 To thisConcrete.RStop.Length - 1
                    Dim rback As MOD_ConcreteSections.ReinforcementSet = thisConcrete.RStop(i).clone
                    Dim NBack As Integer = rback.N
                    Dim insPntBack As sVertexType = New sVertexType(insertPnt.x - H / 2, insertPnt.y)
                    ' Back-face bars start at the left face and take the cover shift inward (isTop
                    ' True). Front-face bars start at the right face and shift back inward (isTop
                    ' False).
                    renderRebarsTop(blck, parentDS, rback, rstop.C, insPntBack, NBack, S, True, layerName_Rebars, , False)

                Next
                For i As Integer = 0 To thisConcrete.RSbot.Length - 1
                    Dim rfront As MOD_ConcreteSections.ReinforcementSet = thisConcrete.RSbot(i).clone
                    Dim NFront As Integer = rfront.N
                    Dim insPntFront As sVertexType = New sVertexType(insertPnt.x + H / 2, insertPnt.y)
                    renderRebarsTop(blck, parentDS, rfront, rbot.C, insPntFront, NFront, S, False, layerName_Rebars, , False)
                Next

                Dim mainhatch As sHatchType = blck.addFilledRectangle(insertPnt.x - H / 2, insertPnt.y, H, S, layerName_Walls)
                mainhatch.drawBoundary = True : mainhatch.closed = True
                mainhatch.fixedScale = True
                mainhatch.fillColor = 254 : mainhatch.textureScale = 0.7

            ElseIf thisConcrete.Type = MOD_ConcreteSections.ConcreteSection.typeConcrSection.TSectionInverte Then
                ' Inverted T
                For i As Integer = 0 To thisConcrete.RStop.Length - 1
                    Dim rback As MOD_ConcreteSections.ReinforcementSet = thisConcrete.RStop(i).clone
                    Dim NBack As Integer = rback.N
                    Dim insPntBack As sVertexType = New sVertexType(insertPnt.x - H / 2, insertPnt.y)
                    renderRebarsTop(blck, parentDS, rback, rstop.C, insPntBack, NBack, S, True, layerName_Rebars, , False)
                Next
                For i As Integer = 0 To thisConcrete.RSbot.Length - 1
                    Dim rfront As MOD_ConcreteSections.ReinforcementSet = thisConcrete.RSbot(i).clone
                    Dim NFront As Integer = rfront.N
                    ' In the inverted T the front-face bars span only the web, which is w long and
                    ' centred in the panel. For example, S = 3 and w = 0.6 put it from y + 1.2 to
                    ' y + 1.8.
                    Dim insPntFront As sVertexType = New sVertexType(insertPnt.x + H / 2, insertPnt.y + (S - w) / 2)
                    renderRebarsTop(blck, parentDS, rfront, rbot.C, insPntFront, NFront, w, False, layerName_Rebars, , False)
                Next

                If thisConcrete.Tsection_HasInnerFlangeReinf Then
                    Dim rinner As MOD_ConcreteSections.ReinforcementLayer = thisConcrete.Tsection_InnerFlange
                    Dim rSetTemp As New MOD_ConcreteSections.ReinforcementSet : rSetTemp.R = rinner.R : rSetTemp.C = rbot.C : rSetTemp.N = rinner.nBars
                    Dim r2 As MOD_ConcreteSections.ReinforcementSet = rSetTemp
                    Dim SI As Double = (S - w) / 2
                    Dim ins_Pnt_Ray As New sVertexType(insertPnt.x - H / 2 + tf, insertPnt.y)
                    ' Inner-flange bars are split between the two flange parts either side of the
                    ' web, each SI long. N / 2 is rounded to an Integer, halves to even: for
                    ' example, 5 bars give 2 per side and 7 give 4.
                    renderRebarsTop(blck, parentDS, r2, r2.C, ins_Pnt_Ray, r2.N / 2, SI, False, layerName_Rebars, , False)
                    ins_Pnt_Ray.y += SI + w
                    renderRebarsTop(blck, parentDS, r2, r2.C, ins_Pnt_Ray, r2.N / 2, SI, False, layerName_Rebars, , False)

                End If

                Dim C_Bot As Double = parentDS.convDXtoBig(rbot.C), C_Web2layer As Double = 0
                If thisConcrete.Tsection_UseWeb2ndLayer Then
                    Dim rWeb2 As MOD_ConcreteSections.ReinforcementLayer = thisConcrete.Tsection_Web2ndLayer
                    Dim rSetWeb_2 As New MOD_ConcreteSections.ReinforcementSet : rSetWeb_2.R = rWeb2.R : rSetWeb_2.C = rbot.C : rSetWeb_2.N = rWeb2.nBars
                    Dim r4 As MOD_ConcreteSections.ReinforcementSet = rSetWeb_2
                    ' The second web layer sits one centre spacing inside the first: main bar
                    ' radius plus tie diameter plus second-layer radius. C_Web2layer then also
                    ' shortens the side-bar run below.
                    C_Web2layer = parentDS.convDXtoBig(rbot.R.D / 2 + rv.D + rWeb2.R.D / 2)
                    Dim ins_Pnt_Ray As New sVertexType(insertPnt.x + H / 2 - C_Bot - C_Web2layer, insertPnt.y + (S - w) / 2)
                    renderRebarsTop(blck, parentDS, r4, r4.C, ins_Pnt_Ray, r4.N, w, False, layerName_Rebars, , True)
                End If

                Dim RB As MOD_Concrete.Rebar = thisConcrete.Tsection_RBside
                Dim Rbspace As Double = parentDS.convDXtoBig(thisConcrete.Tsection_RBspace)
                ' wb is the web length left for side bars. n fits bars at the pitch Rbspace after
                ' half a pitch is kept free, and B is the matching end gap. For example, wb = 1.0
                ' and Rbspace = 0.2: (1.0 − 0.1)/0.2 = 4.5, truncated to 4, so B = 1.0/4.5/2 ≈
                ' 0.111. If wb is under 1.5·Rbspace, n = 0 and no side bars are drawn.
                Dim wb As Double = H - tf - parentDS.convDXtoBig(rbot.C) - C_Web2layer
                Dim n As Integer = CInt(Fix((wb - Rbspace / 2) / Rbspace))
                Dim B As Double = wb / (n + 0.5) / 2, rSetNOW As New MOD_ConcreteSections.ReinforcementSet : rSetNOW.R = RB : rSetNOW.C = parentDS.convDXtoSmall(B) : rSetNOW.N = n
                Dim r3 As MOD_ConcreteSections.ReinforcementSet = rSetNOW
                ' CT is the difference in bar radii. Moving the side bars by it lines their outer
                ' edge up with the main bars' outer edge, one cover less the main radius from the
                ' web face.
                Dim CT As Double = (parentDS.convDXtoBig(rbot.R.D) - parentDS.convDXtoBig(RB.D)) / 2
                Dim ins_PntR As New sVertexType(insertPnt.x - H / 2 + tf, insertPnt.y + (S - w) / 2 + parentDS.convDXtoBig(rbot.C) - CT)
                renderRebarsTop(blck, parentDS, r3, r3.C, ins_PntR, n, wb - B, True, layerName_Rebars, True, False)
                ' The second row moves to the opposite web edge: across the web, less two covers,
                ' plus the two radius corrections.
                ins_PntR.y += w - parentDS.convDXtoBig(rbot.C) * 2 + CT * 2
                renderRebarsTop(blck, parentDS, r3, r3.C, ins_PntR, n, wb - B, True, layerName_Rebars, True, False)

                Dim mainhatch As New sHatchType(layerName_Walls, "ByLayer")
                Dim myVL As New List(Of sVertexType)
                Dim x As Double = insertPnt.x - H / 2, y As Double = insertPnt.y
                ' A closed nine-point outline: the flange strip along the left face, then out
                ' along the web to the right face and back, so flange and web hatch as one region.
                myVL.AddRange({
                                New sVertexType(x, y),
                                New sVertexType(x + tf, y),
                                New sVertexType(x + tf, y + tf),
                                New sVertexType(x + tf, y + (S - w) / 2),
                                New sVertexType(x + H, y + (S - w) / 2),
                                New sVertexType(x + H, y + (S + w) / 2),
                                New sVertexType(x + tf, y + (S + w) / 2),
                                New sVertexType(x + tf, y + S),
                                New sVertexType(x, y + S)
                            })
                mainhatch.addVertexArray(myVL)
                mainhatch.drawBoundary = True : mainhatch.closed = True
                mainhatch.fixedScale = True
                mainhatch.fillColor = 254 : mainhatch.textureScale = 0.7
                blck.addHatch(mainhatch)

            ElseIf thisConcrete.Type = MOD_ConcreteSections.ConcreteSection.typeConcrSection.TSectionDritto Then
                ' Direct T

                For i As Integer = 0 To thisConcrete.RStop.Length - 1
                    Dim rback As MOD_ConcreteSections.ReinforcementSet = thisConcrete.RStop(i).clone
                    Dim NBack As Integer = rback.N
                    ' In the upright T the back-face bars cover only the web, and the front-face
                    ' bars run along the full flange on the right.
                    Dim insPntBack As sVertexType = New sVertexType(insertPnt.x - H / 2, insertPnt.y + (S - w) / 2)
                    renderRebarsTop(blck, parentDS, rback, rstop.C, insPntBack, NBack, w, True, layerName_Rebars, , False)

                Next
                For i As Integer = 0 To thisConcrete.RSbot.Length - 1
                    Dim rfront As MOD_ConcreteSections.ReinforcementSet = thisConcrete.RSbot(i).clone
                    Dim NFront As Integer = rfront.N
                    Dim insPntFront As sVertexType = New sVertexType(insertPnt.x + H / 2, insertPnt.y)
                    renderRebarsTop(blck, parentDS, rfront, rbot.C, insPntFront, NFront, S, False, layerName_Rebars, , False)
                Next


                If thisConcrete.Tsection_HasInnerFlangeReinf Then
                    Dim rinner As MOD_ConcreteSections.ReinforcementLayer = thisConcrete.Tsection_InnerFlange
                    Dim rSetTemp As New MOD_ConcreteSections.ReinforcementSet : rSetTemp.R = rinner.R : rSetTemp.C = rstop.C : rSetTemp.N = rinner.nBars
                    Dim r2 As MOD_ConcreteSections.ReinforcementSet = rSetTemp
                    Dim SI As Double = (S - w) / 2
                    ' Inner-flange bars sit one flange thickness in from the right face, split
                    ' either side of the web as in the inverted case.
                    Dim ins_Pnt_Ray As New sVertexType(insertPnt.x + H / 2 - tf, insertPnt.y)
                    renderRebarsTop(blck, parentDS, r2, r2.C, ins_Pnt_Ray, r2.N / 2, SI, True, layerName_Rebars, , False)
                    ins_Pnt_Ray.y += SI + w
                    renderRebarsTop(blck, parentDS, r2, r2.C, ins_Pnt_Ray, r2.N / 2, SI, True, layerName_Rebars, , False)

                End If

                Dim C_Bot As Double = parentDS.convDXtoBig(rbot.C), C_Web2layer As Double = 0
                If thisConcrete.Tsection_UseWeb2ndLayer Then
                    Dim rWeb2 As MOD_ConcreteSections.ReinforcementLayer = thisConcrete.Tsection_Web2ndLayer
                    Dim rSetWeb_2 As New MOD_ConcreteSections.ReinforcementSet : rSetWeb_2.R = rWeb2.R : rSetWeb_2.C = rstop.C : rSetWeb_2.N = rWeb2.nBars
                    Dim r4 As MOD_ConcreteSections.ReinforcementSet = rSetWeb_2
                    C_Web2layer = parentDS.convDXtoBig(rstop.R.D / 2 + rv.D + rWeb2.R.D / 2)
                    Dim ins_Pnt_Ray As New sVertexType(insertPnt.x - H / 2 + C_Bot + C_Web2layer, insertPnt.y + (S - w) / 2)
                    renderRebarsTop(blck, parentDS, r4, r4.C, ins_Pnt_Ray, r4.N, w, False, layerName_Rebars, , True)
                End If

                Dim RB As MOD_Concrete.Rebar = thisConcrete.Tsection_RBside
                Dim Rbspace As Double = parentDS.convDXtoBig(thisConcrete.Tsection_RBspace)
                Dim wb As Double = H - tf - parentDS.convDXtoBig(rstop.C) - C_Web2layer
                Dim n As Integer = CInt(Fix((wb - Rbspace / 2) / Rbspace))
                Dim B As Double = wb / (n + 0.5) / 2, rSetNOW As New MOD_ConcreteSections.ReinforcementSet : rSetNOW.R = RB : rSetNOW.C = parentDS.convDXtoSmall(B) : rSetNOW.N = n
                Dim r3 As MOD_ConcreteSections.ReinforcementSet = rSetNOW
                Dim CT As Double = (parentDS.convDXtoBig(rstop.R.D) - parentDS.convDXtoBig(RB.D)) / 2
                ' Here the side bars start from the left web tip: cover, second-layer step and end
                ' gap B in from the left face.
                Dim ins_PntR As New sVertexType(insertPnt.x - H / 2 + parentDS.convDXtoBig(rstop.C) + C_Web2layer + B, insertPnt.y + (S - w) / 2 + parentDS.convDXtoBig(rstop.C) - CT)
                renderRebarsTop(blck, parentDS, r3, r3.C, ins_PntR, n, wb - B, True, layerName_Rebars, True, False)
                ins_PntR.y += w - parentDS.convDXtoBig(rstop.C) * 2 + CT * 2
                renderRebarsTop(blck, parentDS, r3, r3.C, ins_PntR, n, wb - B, True, layerName_Rebars, True, False)


                Dim mainhatch As New sHatchType(layerName_Walls, "ByLayer")
                Dim myVL As New List(Of sVertexType)
                ' Mirror of the inverted outline, traced from the right face leftward.
                Dim x As Double = insertPnt.x + H / 2, y As Double = insertPnt.y
                myVL.AddRange({
                                New sVertexType(x, y),
                                New sVertexType(x - tf, y),
                                New sVertexType(x - tf, y + tf),
                                New sVertexType(x - tf, y + (S - w) / 2),
                                New sVertexType(x - H, y + (S - w) / 2),
                                New sVertexType(x - H, y + (S + w) / 2),
                                New sVertexType(x - tf, y + (S + w) / 2),
                                New sVertexType(x - tf, y + S),
                                New sVertexType(x, y + S)
                            })
                mainhatch.addVertexArray(myVL)
                mainhatch.drawBoundary = True : mainhatch.closed = True
                mainhatch.fixedScale = True
                mainhatch.fillColor = 254 : mainhatch.textureScale = 0.7
                blck.addHatch(mainhatch)

            End If

        End Sub

        ''' <summary>
        ''' Draws one sheet pile in plan at insertPnt. isAlternate mirrors the profile so
        ''' neighbouring sheets alternate. Z sheets use a stored DXF profile when one exists, and
        ''' otherwise build the outline from offset lines and two interlock shapes. U sheets always
        ''' build theirs. "A" gets a placeholder label, and any other shape draws nothing.
        ''' </summary>
        Friend Sub renderSheetPile(blck As classEntitiesCollection, ByRef parentDS As encapDesignSection, ByRef thisSheetPile As MOD_SheetPiles.SheetPile, ByRef insertPnt As sVertexType, isAlternate As Boolean)
            Dim h As Double = parentDS.convDXtoBig(thisSheetPile.h)
            Dim b As Double = parentDS.convDXtoBig(thisSheetPile.b)
            Dim alpha As Double = thisSheetPile.Alpha
            Dim Tf As Double = parentDS.convDXtoBig(thisSheetPile.Tf)
            Dim Tw As Double = parentDS.convDXtoBig(thisSheetPile.Tw)
            Dim p1 As sVertexType, p0 As sVertexType, lockInset As Double, inchLength As Double

            ' The British and other values are the same lengths in the two unit systems: 0.283 ×
            ' 0.3048 = 0.0862584 and 0.0833… × 0.3048 = 0.0254.
            If parentDS.getUnitSystem = UnitSystem.British Then
                lockInset = 0.283
                inchLength = 0.083333333333
            Else
                lockInset = 0.0862584
                inchLength = 0.0254
            End If

            Select Case thisSheetPile.Shape
                Case "Z"
                    Dim p2 As New sVertexType(insertPnt.x, insertPnt.y + b / 2)
                    Dim l1 As slineType, l2 As slineType, l3 As slineType, l4 As slineType, l5 As slineType
                    Dim scale2 As Double = 1, l6 As slineType, l7 As slineType
                    Dim foundDXF As Boolean = False
                    Dim nameDXF As String = thisSheetPile.Designation
                    ' The path is built by plain concatenation, so getParentDirectory must end
                    ' with a directory separator for the file to be found.
                    Dim pathDXF As String = parentDS.getParentDirectory & "TXTdata\SheetPileDXF\" & nameDXF & ".dxf"
                    If System.IO.File.Exists(pathDXF) Then
                        Dim DXFcoll As netDXF_IO = New netDXF_IO
                        DXFcoll.importAsBlock(parentDS.arrayRefs.rDrState.getProject, pathDXF, nameDXF)
                        foundDXF = True
                    End If
                    ' In the normal orientation p1 is the bottom-right corner and p0 the top-left.
                    ' The alternate swaps their sides, negates the web angle and sets scale2 = −1,
                    ' which mirrors the DXF block and the interlock shapes in x.
                    If Not isAlternate Then
                        p1 = New sVertexType(insertPnt.x + h / 2, insertPnt.y) : p0 = New sVertexType(insertPnt.x - h / 2, insertPnt.y + b)
                        l1 = New slineType(p1.x, p1.y + b / 2, p1.x, p1.y, layerName_Walls, "ByLayer")
                        l2 = New slineType(p0.x, p0.y - b / 2, p0.x, p0.y, layerName_Walls, "ByLayer")
                        l5 = New slineType(p1.x, p1.y + lockInset, p0.x, p1.y + lockInset, "0", "ByLayer")
                        l4 = New slineType(p1.x, p0.y - lockInset, p0.x, p0.y - lockInset, "0", "ByLayer")
                        ' The web line runs through the sheet centre p2 at −alpha, reaching h
                        ' either side. l6 and l7 are its two faces, one web thickness apart, on
                        ' the side chosen by orientation.
                        l3 = New slineType(p2.themA_deg(-alpha, h), p2.themA_deg(-180 - alpha, h), "0", "ByLayer")
                        l6 = l3.calcOffset(-Tw * 1.5)
                        l7 = l3.calcOffset(-Tw * 0.5)
                    Else
                        p1 = New sVertexType(insertPnt.x - h / 2, insertPnt.y) : p0 = New sVertexType(insertPnt.x + h / 2, insertPnt.y + b)
                        scale2 = -1 : alpha = -alpha
                        l2 = New slineType(p1.x, p1.y, p1.x, p1.y + b / 2, layerName_Walls, "ByLayer")
                        l1 = New slineType(p0.x, p0.y, p0.x, p0.y - b / 2, layerName_Walls, "ByLayer")
                        l4 = New slineType(p1.x, p1.y + lockInset, p0.x, p1.y + lockInset, "0", "ByLayer")
                        l5 = New slineType(p1.x, p0.y - lockInset, p0.x, p0.y - lockInset, "0", "ByLayer")
                        l3 = New slineType(p2.themA_deg(-alpha, h), p2.themA_deg(-180 - alpha, h), "0", "ByLayer")
                        l6 = l3.calcOffset(Tw * 0.5)
                        l7 = l3.calcOffset(Tw * 1.5)
                    End If
                    ' With a DXF profile, the block is inserted at p1 into the project's own
                    ' entities, not into blck, scaled from inches, and the line geometry above is
                    ' not drawn.
                    If foundDXF Then
                        Dim DXFcollIns As sBlockReference = New sBlockReference With {.blockName = nameDXF, .position = p1,
                                                                                      .scale = New sVertexType(inchLength * scale2, inchLength, 0)}
                        DXFcollIns.blockName = nameDXF
                        parentDS.arrayRefs.rDrState.getProject.entities.addBlockRef(DXFcollIns)
                    Else
                        Dim lf1 As slineType = l2.calcOffset(Tf)
                        Dim lf2 As slineType = l1.calcOffset(Tf)

                        ' Each flange line and its Tf offset is passed to calcExtendtoMeetLines
                        ' with a lock-inset line and one web face; the end points of the four
                        ' results are taken as the outline's corners.
                        Dim lcross1 As slineType = l2.calcExtendtoMeetLines(l4, l7)
                        Dim lcross2 As slineType = l1.calcExtendtoMeetLines(l6, l5)
                        Dim lcross3 As slineType = lf1.calcExtendtoMeetLines(l4, l6)
                        Dim lcross4 As slineType = lf2.calcExtendtoMeetLines(l5, l7)
                        Dim p3 As sVertexType, p2_ As sVertexType, p1_ As sVertexType, p0_ As sVertexType
                        If Not isAlternate Then
                            p3 = lcross1.vertex(0) : p2_ = lcross3.vertex(0)
                            p1_ = lcross2.vertex(1) : p0_ = lcross4.vertex(0)
                        Else
                            p1_ = lcross1.vertex(0) : p0_ = lcross3.vertex(0)
                            p3 = lcross2.vertex(1) : p2_ = lcross4.vertex(0)
                        End If
                        Dim lock1Name As String = thisSheetPile.Interlock
                        ' The two interlock shapes get opposite x scales, so the end lock is
                        ' mirrored relative to the start lock.
                        Dim lock1 As sPolylineType = renderLock(lock1Name & "_START", p1, p1_, p0_, inchLength * scale2 * -1, inchLength)
                        Dim lock2 As sPolylineType = renderLock(lock1Name & "_END", p0, p3, p2_, inchLength * scale2, inchLength)
                        ' The corner vertices are appended in an order that depends on
                        ' orientation, so lock1, the corners and lock2 join into one closed loop
                        ' without crossing.
                        If Not isAlternate Then

                            lock1.addVertex(lcross4.vertex(1)) : lock1.addVertex(lcross1.vertex(1))
                            lock1.addVertexArray(lock2.vertex)
                            lock1.addVertex(lcross3.vertex(1)) : lock1.addVertex(lcross2.vertex(0))
                        Else
                            lock1.addVertex(lcross3.vertex(1)) : lock1.addVertex(lcross2.vertex(0))
                            lock1.addVertexArray(lock2.vertex)
                            lock1.addVertex(lcross4.vertex(1)) : lock1.addVertex(lcross1.vertex(1))
                        End If

                        lock1.closed = True
                        lock1.layer = layerName_Walls
                        blck.addPolyline(lock1)
                    End If
                ' U sheets use lines running along the sheet width b: l2 on the axis, l1 at the
                ' back h/2 away, lV a small fixed distance off the axis. The inclined webs start
                ' one web thickness in from each end.
                Case "U"
                    Dim pa1 As New sVertexType(insertPnt.x, insertPnt.y)
                    Dim l1 As slineType, l2 As slineType, l3 As slineType, l4 As slineType, alphaW1 As Double
                    If parentDS.getUnitSystem = UnitSystem.British Then
                        alphaW1 = 0.08
                        inchLength = 0.083333333333
                    Else
                        alphaW1 = 0.024384
                        inchLength = 0.0254
                    End If
                    ' For U sheets the lock inset is the web thickness, not the fixed value set
                    ' above.
                    lockInset = Tw
                    Dim lV As slineType
                    Dim scale2 As Double = 1

                    If Not isAlternate Then
                        p1 = New sVertexType(insertPnt.x, insertPnt.y + lockInset) : p0 = New sVertexType(insertPnt.x, insertPnt.y + b - lockInset)
                        l2 = New slineType(insertPnt.x, insertPnt.y, insertPnt.x, insertPnt.y + b, layerName_Walls, "ByLayer")
                        l1 = New slineType(insertPnt.x - h / 2, insertPnt.y, insertPnt.x - h / 2, insertPnt.y + b, layerName_Walls, "ByLayer")
                        lV = New slineType(insertPnt.x - alphaW1, insertPnt.y, insertPnt.x - alphaW1, insertPnt.y + b, "0", "ByLayer")
                    Else
                        p1 = New sVertexType(insertPnt.x, insertPnt.y + lockInset) : p0 = New sVertexType(insertPnt.x, insertPnt.y + b - lockInset)
                        scale2 = -1 : alpha = -alpha
                        l2 = New slineType(insertPnt.x, insertPnt.y, insertPnt.x, insertPnt.y + b, layerName_Walls, "ByLayer")
                        l1 = New slineType(insertPnt.x + h / 2, insertPnt.y + b, insertPnt.x + h / 2, insertPnt.y, layerName_Walls, "ByLayer")
                        lV = New slineType(insertPnt.x + alphaW1, insertPnt.y, insertPnt.x + alphaW1, insertPnt.y + b, layerName_Walls, "ByLayer")
                    End If
                    l3 = New slineType(p1, p1.themA_deg(-alpha, h), layerName_Walls, "ByLayer")
                    l4 = New slineType(p0, p0.themA_deg(-180 + alpha, h), layerName_Walls, "ByLayer")

                    Dim l7 As slineType = l1.calcOffset(Tw)

                    Dim lzz1 As slineType = l3.calcExtendtoMeetLines(l1, lV)
                    Dim lzz2 As slineType = l4.calcExtendtoMeetLines(l1, lV)

                    Dim lcross1 As slineType = l3.calcOffset(Tf * scale2)
                    Dim lcross2 As slineType = l4.calcOffset(-Tf * scale2)
                    Dim lcross31 As slineType = l1.calcExtendtoMeetLines(l3, l4)
                    Dim lcross12 As slineType = l7.calcExtendtoMeetLines(lcross1, lcross2)
                    Dim lcross21 As slineType = lcross1.calcExtendtoMeetLines(l7, lV)
                    Dim lcross22 As slineType = lcross2.calcExtendtoMeetLines(l7, lV)

                    Dim p122 As sVertexType, p022 As sVertexType
                    Dim p02 As sVertexType = lzz2.vertex(1), p12 As sVertexType = lcross22.vertex(1)
                    p122 = lzz1.vertex(1) : p022 = lcross21.vertex(1)
                    ' U sheets always use the DHU interlock shapes, whatever
                    ' thisSheetPile.Interlock holds. The start shape is reversed so its points run
                    ' towards the outline that follows.
                    Dim p3d1 As sPolylineType = renderLock("DHU_START", pa1, p122, p022, inchLength * scale2, inchLength)
                    p3d1.reverse()
                    Dim p3d2 As sPolylineType = renderLock("DHU_END", New sVertexType(pa1.x, pa1.y + b), p02, p12, -inchLength * scale2, inchLength)
                    p3d1.addVertex(lcross31.vertex(0))
                    p3d1.addVertex(lcross31.vertex(1))
                    p3d1.addVertexArray(p3d2.vertex)

                    p3d1.addVertex(lcross12.vertex(1))
                    p3d1.addVertex(lcross12.vertex(0))

                    p3d1.closed = True : p3d1.layer = layerName_Walls
                    blck.addPolyline(p3d1)

                Case "A"
                    ' The placeholder label has a fixed height of 0.5, not one based on the
                    ' drawing's text height.
                    blck.addLabel(New sTextType("Type A n/a", insertPnt.x, insertPnt.y, 0.5, 0, "0", "ByLayer"))

            End Select
        End Sub

        ''' <summary>
        ''' Builds an interlock outline as a polyline: firstPnt, then the shape points, then
        ''' lastPnt. Shape points are read from dataR four values at a time: an index that is not
        ''' used, x, y and bulge. x and y are scaled by scaleX and scaleY and added to insPnt. Names
        ''' not listed fall back to one of two default shapes, chosen by an "END" suffix.
        ''' </summary>
        Friend Shared Function renderLock([type] As String, insPnt As sVertexType, firstPnt As sVertexType, lastPnt As sVertexType, scaleX As Double, scaleY As Double) As sPolylineType
            ' N_lock says how many trailing shape points are shifted to meet lastPnt: the last
            ' N_lock − 1 points. The default 3 shifts two, and shapes that set 2 shift only the
            ' last point.
            Dim dataR() As Double, N_lock As Integer = 2 * 2 - 1, flagCornerReduce As Boolean = False
            Select Case [type]
                Case "TF_START"
                    dataR = {1, 0, 1.602, -0.193, 2, -0.221, 1.312, 0, 3, -0.471, 1.18, 0, 4, -0.869, 0.941, 0.132, 5, -1.153, 0.55,
                                0.288, 6, -0.965, -0.244, 0, 7, -0.679, -0.439, 0.841, 8, -0.434, -0.217, 0, 9, -0.679, 0, -0.266, 10,
                                -0.679, 0.31, -0.264, 11, -0.305, 0.525, 0, 12, 0.082, 0.524, -0.275, 13, 0.297, 0.331, 0, 14, 0.372, 0.015,
                                -0.434, 15, 0.309, -0.068, 0, 16, 0.198, -0.084, 0.567, 17, 0.162, -0.315, 0.197, 18, 0.458, -0.444, 0, 19,
                                0.851, -0.388, 0.839, 20, 0.87, 0, -0.298, 21, 0.695, 0.213, 0, 22, 0.605, 0.905, 0.196, 23, 0.534, 1.031, 0,
                                24, 0.443, 1.09, -0.274, 25, 0.374, 1.211, 0}
                    N_lock = 2
                Case "TF_END"
                    dataR = {1, 0, -1.211, 0.274, 2, -0.069, -1.09, 0, 3, -0.16, -1.031, -0.196, 4, -0.231, -0.905, 0, 5, -0.321, -0.213,
                             0.298, 6, -0.496, 0, -0.839, 7, -0.477, 0.388, 0, 8, -0.084, 0.444, -0.197, 9, 0.212, 0.315, -0.567, 10, 0.176,
                             0.084, 0, 11, 0.065, 0.068, 0.434, 12, 0.002, -0.015, 0, 13, 0.077, -0.331, 0.275, 14, 0.292, -0.524, 0, 15,
                             0.679, -0.525, 0.264, 16, 1.053, -0.31, 0.266, 17, 1.053, 0, 0, 18, 0.808, 0.217, -0.841, 19, 1.053, 0.439, 0,
                             20, 1.339, 0.244, -0.288, 21, 1.527, -0.55, -0.132, 22, 1.243, -0.941, 0, 23, 0.845, -1.18, 0, 24, 0.595, -1.312,
                             0.193, 25, 0.374, -1.602, 0}
                    N_lock = 2
                Case "PN_END"
                    dataR = {1, 0, -2.994, 0, 2, 0, -1.346, 0, 3, 0, -0.517, -0.318, 4, 0.119, -0.372, 0, 5, 0.954, -0.372, -0.493, 6,
                             1.015, -0.53, 0, 7, 0.585, -1.165, 0.139, 8, 0.518, -1.359, 0, 9, 0.446, -2.994, 0}
                    N_lock = 2
                Case "PN_START"
                    dataR = {1, 0, 2.994, 0, 2, 0, 1.346, 0, 3, 0, 0.517, 0.318, 4, 0.119, 0.372, 0, 5, 0.954, 0.372, 0.493, 6, 1.015, 0.53,
                             0, 7, 0.585, 1.165, -0.139, 8, 0.518, 1.359, 0, 9, 0.446, 2.994, 0}
                    N_lock = 2
                Case "PN_MIDDLE"
                    dataR = {1, -0.617, -0.111, 0, 2, -0.505, -1.268, 0.314, 3, -0.478, -1.296, 0, 4, -0.128, -1.296, 0.382, 5, -0.083,
                             -1.237,
                             0, 6, -0.083, -0.355, -0.444, 7, 0.017, -0.259, 0, 8, 1.104, -0.259, -0.481, 9, 1.18, -0.457, 0, 10, 0.755,
                             -1.064,
                             0.776, 11, 0.901, -1.328, 0, 12, 1.334, -1.054, 0.16, 13, 1.86, -0.277, 0.109, 14, 1.86, 0.277, 0.16, 15,
                             1.334,
                             1.054, 0, 16, 0.901, 1.328, 0.776, 17, 0.755, 1.064, 0, 18, 1.18, 0.457, -0.481, 19, 1.104, 0.259, 0, 20,
                             0.017,
                             0.259, -0.444, 21, -0.083, 0.355, 0, 22, -0.083, 1.237, 0.382, 23, -0.128, 1.296, 0, 24, -0.478, 1.296, 0.314,
                             25, -0.505, 1.268, 0, 26, -0.617, 0.111, 0}
                Case "KL_END"
                    dataR = {1, 0, -1.236, 0, 2, 0, 0, -0.391, 3, 0.679, 0.626, -0.391, 4, 1.358, 0, 0, 5, 1.358, -0.61, 0, 6, 0.984, -0.61,
                             0, 7, 0.984, 0, 0.341, 8, 0.679, 0.236, 0.341, 9, 0.374, 0, 0, 101, 0.374, -1, 0, 10, 0.374, -1.5, 0}
                    N_lock = 2
                Case "KL_START"
                    dataR = {1, 0, 1.45, 0.352, 2, 0.587, 0.83, 0, 3, 1.234, 0.698, -0.331, 4, 1.476, 0.372, 0, 5, 1.476, -0.675, -0.354, 6,
                             1.171, -0.91, -0.334, 7, 0.866, -0.675, 0, 8, 0.866, 0, 0, 9, 0.492, 0, 0, 10, 0.492, -0.61, 0.391, 11, 1.171,
                             -1.236, 0.391, 12, 1.85, -0.61, 0, 13, 1.85, 0.372, 0.262, 14, 1.358, 1.006, 0, 15, 0.683, 1.159, -0.22, 16, 0.374,
                             1.45, 0}
                Case "FS_END"
                    dataR = {1, 0, -2.109, -0.141, 2, 0.144, -1.702, 0, 3, 0.285, -1.502, 0.302, 4, 0.285, -1.294, 0, 5, 0.146, -1.134, -0.196,
                             6, 0, -0.771, 0, 7, 0, 0.469, -0.137, 8, 0.192, 0.824, -0.345, 9, 0.475, 0.824, 0, 10, 0.93, 0.4, -0.22, 11,
                             0.949, 0.363, 0, 12, 0.949, 0.042, -0.437, 13, 0.926, 0.024, 0, 14, 0.453, 0.156, 0.49, 15, 0.332, 0.021, 0, 16,
                             0.529, -0.819, 0.481, 17, 0.587, -0.856, 0, 18, 1.115, -0.727, 0.17, 19, 1.195, -0.671, 0, 20, 1.497, -0.168,
                             -0.355, 21, 1.562, -0.14, 0, 22, 1.696, -0.2, -0.354, 23, 1.714, -0.255, 0, 24, 1.487, -0.93, -0.137, 25, 1.412,
                             -1.052, 0, 26, 0.629, -1.828, 0.147, 27, 0.453, -2.109, 0}
                Case "FS_START"
                    dataR = {1, 0, 1.631, 0.16, 2, 0.125, 1.309, 0, 3, 1.004, 0.435, -0.226, 4, 1.028, 0.375, 0, 5, 1.028, -0.018, -0.505, 6,
                             0.971, -0.065, 0, 7, 0.592, 0.022, 0.551, 8, 0.487, -0.098, 0, 9, 0.605, -0.611, 0.397, 10, 0.787, -0.721, 0, 11,
                             1.045, -0.664, 0.202, 12, 1.142, -0.595, 0, 13, 1.478, -0.048, 0.276, 14, 1.478, 0.606, 0, 15, 0.551, 1.554, -0.176,
                             16, 0.453, 1.807, 0}
                Case "DHL_START"
                    dataR = {1, 0, 2.265, 0.146, 2, 0.23, 1.696, -0.293, 3, 0.256, 1.368, 0, 4, 0.035, 1.131, 0.597, 5, 0.174, 0.841, 0, 6,
                             1.17, 0.841, -0.342, 7, 1.358, 0.699, 0, 8, 1.358, -0.207, -0.663, 9, 1.088, -0.286, 0, 10, 0.708, 0.056, 0.687, 11,
                             0.562, 0, 0, 12, 0.562, -0.503, 0.343, 13, 0.75, -0.699, 0, 14, 1.26, -0.699, 0.414, 15, 1.732, -0.226, 0, 16,
                             1.732, 0.679, 0.16, 17, 1.523, 1.018, 0, 18, 0.775, 1.735, -0.193, 19, 0.374, 2.474, 0}
                Case "DHL_END"
                    dataR = {1, 0, -2.077, -0.162, 2, 0.331, -1.434, 0.387, 3, 0.322, -1.187, -0.196, 4, 0, -0.699, 0, 5, 0, 0.349, -0.336, 6,
                             0.29, 0.699, 0, 7, 0.982, 0.699, -0.308, 8, 1.17, 0.503, 0, 9, 1.17, 0, -0.687, 10, 1.024, -0.056, 0, 11, 0.604,
                             0.315, 0.468, 12, 0.374, 0.207, 0, 13, 0.374, -0.699, 0.335, 14, 0.52, -0.841, 0, 15, 1.185, -0.841, -0.537, 16,
                             1.297, -1.031, 0, 17, 0.5, -2.146, 0.113, 18, 0.374, -2.482, 0}
                Case "DH_START"
                    dataR = {1, 0, 1.189, 0.385, 2, 0.284, 0.876, 0, 3, 1.181, 0.786, -0.385, 4, 1.358, 0.59, 0, 5, 1.358, -0.207, -0.414, 6,
                             1.24, -0.325, 0, 7, 1.176, -0.325, -0.213, 8, 1.088, -0.286, 0, 9, 0.599, 0.258, 0.687, 10, 0.453, 0.202, 0, 11,
                             0.453, 0, 0.225, 12, 0.743, -0.61, 0.173, 13, 0.991, -0.699, 0, 14, 1.26, -0.699, 0.414, 15, 1.732, -0.226, 0, 16,
                             1.732, 0.679, 0.385, 17, 1.307, 1.149, 0, 18, 0.658, 1.214, 0, 19, 0.455, 1.316, 0}
                Case "DH_END"
                    dataR = {1, 0, 0.226, -0.414, 2, 0.472, 0.699, 0, 3, 0.741, 0.699, -0.173, 4, 0.99, 0.61, -0.225, 5, 1.28, 0, 0, 6, 1.28,
                             -0.202, -0.687, 7, 1.133, -0.258, 0, 8, 0.644, 0.286, 0.213, 9, 0.556, 0.325, 0, 10, 0.492, 0.325, 0.414, 11,
                             0.374,
                             0.207, 0, 12, 0.374, -0.596, 0.385, 13, 0.551, -0.792, 0, 14, 1.291, -0.866, -0.664, 15, 1.355, -1.074, 0, 16,
                             0.655,
                             -1.661, 0, 17, 0.448, -1.932, 0}
                Case "BS_START"
                    dataR = {1, 0, 2.203, 0, 2, 0, 1.088, 0.267, 3, 0.062, 0.98, 0, 4, 0.625, 0.653, -0.267, 5, 0.75, 0.437, 0, 6, 0.75, 0.352,
                             -0.268, 7, 0.625, 0.135, 0, 8, 0.484, 0.054, 0.268, 9, 0.453, 0, 0.231, 10, 0.537, -0.173, 0.344, 11, 1.307,
                             -0.173, 0.231, 12, 1.391, 0, 0.339, 13, 1.298, 0.121, 0, 14, 1.242, 0.136, -0.339, 15, 1.057, 0.377, 0, 16, 1.057,
                             0.817, 0.233, 17, 0.862, 1.213, -0.233, 18, 0.375, 2.203, 0}
                Case "BS_END"
                    dataR = {1, 0, -1.962, 0, 2, 0, -1.671, 0, 3, 0, -1.671, -0.1, 4, 0.039, -1.477, 0.202, 5, 0.039, -0.429, -0.1, 6, 0,
                             -0.235,
                             0, 7, 0, 0.172, -0.414, 8, 0.375, 0.547, 0, 9, 0.485, 0.547, -0.767, 10, 0.555, 0.286, 0, 11, 0.437, 0.218, 0.268,
                             12, 0.343, 0.055, 0, 13, 0.343, -0.016, 0.201, 14, 0.501, -0.394, 0.201, 15, 0.882, -0.547, 0.032, 16, 1.187,
                             -0.523,
                             0.32, 17, 1.554, -0.172, 0.32, 18, 1.343, 0.29, 0, 19, 1.254, 0.341, -0.785, 20, 1.328, 0.593, -0.408, 21, 2.045,
                             -0.174, -0.309, 22, 1.408, -1.061, 0, 23, 0.868, -1.257, 0.315, 24, 0.375, -1.962, 0}
                Case "TFX_START"
                    dataR = {1, 0, 1.069, -0.246, 2, -0.117, 0.896, 0, 3, -0.461, 0.688, 0.435, 4, -0.445, 0.483, 0.284, 5, -0.262, 0.489,
                             0,
                             6, -0.02, 0.71, -0.342, 7, 0.361, 0.616, 0, 8, 0.593, 0.273, -0.222, 9, 0.588, 0.058, -0.252, 10, 0.466, -0.031,
                             0,
                             11, 0.306, -0.003, 0.586, 12, 0.201, -0.141, 0, 13, 0.637, -0.628, 0.403, 14, 0.841, -0.539, 0, 15, 0.847,
                             -0.429,
                             -0.498, 16, 0.908, -0.379, 0, 17, 1.053, -0.406, 0.246,
                             18, 1.172, -0.365, 0, 19, 1.349, -0.208, 0.217,
                             20, 1.36, 0.201, 0, 21, 1.046, 0.549, 0, 22, 0.637, 0.826, 0, 23, 0.374, 1.108, 0}
                    N_lock = 2
                Case "TFX_END"
                    dataR = {1, 0, -0.913, 0, 2, -0.359, -0.575, 0, 3, -0.608, -0.328, -0.345, 4, -0.561, 0.216, 0, 5, -0.138, 0.369, 0, 6,
                             -0.026, 0.482, -0.579, 7, 0.237, 0.551, 0, 8, 0.523, 0.188, -0.586, 9, 0.418, 0.05, 0, 10, 0.258, 0.077, 0.297, 11,
                             0.111, 0.01, 0.298, 12, 0.107, -0.259, 0, 13, 0.472, -0.687, 0.319, 14, 0.737, -0.715, 0, 15, 0.891, -0.615, -0.492,
                             16, 1.096, -0.611, -0.459, 17, 0.974, -0.882, 0, 18, 0.739, -1.011, 0, 19, 0.374, -1.152, 0}
                    N_lock = 2
                Case "HG_START"
                    dataR = {1, 0, -0.174, 0.391, 2, 0.679, -0.8, 0, 3, 1.077, -0.746, 0.391, 4, 1.647, -0.019, 0, 5, 1.57, 0.45, 0, 6, 1.201,
                             0.39, 0, 7, 1.278, -0.079, -0.341, 8, 1.014, -0.361, 0, 9, 0.766, -0.397, -0.426, 10, 0.374, 0, 0, 11, 0.374,
                             1.045,
                             0}
                    N_lock = 2
                Case "HG_END"
                    dataR = {1, 0, -1.619, -0.287, 2, 0.509, -0.987, 0, 3, 1.457, -0.725, 0.293, 4, 1.815, -0.165, 0.097, 5, 1.686, 0.48,
                             0.366, 6, 1.334, 0.649, 0.358, 7, 1.094, 0.365, 0, 8, 1.174, -0.149, 0, 9, 0.805, -0.209, 0, 10, 0.729, 0.255,
                             -0.391, 11, 1.299, 0.982, -0.263, 12, 2.07, 0.624, -0.144, 13, 2.264, -0.115, 0, 14, 2.229, -0.373, -0.252, 15,
                             1.746, -0.98, 0, 16, 0.683, -1.328, 0.22, 17, 0.374, -1.619, 0}
                Case "SJ_END"
                    dataR = {1, 0, -0.927, 0, 2, 0, 0.539, -0.391, 3, 0.192, 0.759, -0.177, 4, 0.523, 0.688, 0, 5, 1.015, 0.349, -0.634, 6,
                             0.985, 0.096, 0, 7, 0.425, 0.096, 0.384, 8, 0.328, 0.022, 0, 9, 0.328, -0.773, 0.423, 10, 0.513, -0.963, 0, 11,
                             1.152, -0.939, 0.187, 12, 1.321, -0.863, 0, 13, 1.843, -0.35, -0.295, 14, 1.973, -0.33, 0, 15, 2.232, -0.479, -0.361,
                             16, 2.245, -0.585, 0, 17, 1.856, -1.035, 0, 18, 1.642, -1.234, 0, 19, 0.629, -1.984, 0.147, 20, 0.453, -2.265, 0}
                Case "SJ_START"
                    dataR = {1, 0, 1.475, 0.228, 2, 0.18, 1.122, 0, 3, 1.276, 0.338, -0.179, 4, 1.324, 0.229, 0, 5, 1.324, 0.007, -0.448, 6,
                             1.284, -0.035, 0, 7, 0.579, -0.035, 0.423, 8, 0.478, -0.123, 0, 9, 0.478, -0.674, 0.408, 10, 0.577, -0.781, 0, 11,
                             1.018, -0.781, 0.208, 12, 1.367, -0.592, 0, 13, 1.748, -0.147, 0.419, 14, 1.688, 0.487, 0, 15, 0.551, 1.398, -0.176,
                             16, 0.453, 1.651, 0}
                Case "DJ_START"
                    dataR = {1, 0, 1.644, 0, 2, 0, 0, 0.165, 3, 0.057, -0.113, 0, 4, 0.741, -0.679, 0.593, 5, 1.018, -0.601, 0, 6, 1.018,
                             -0.209, 0.45, 7, 0.89, -0.062, 0, 8, 0.488, -0.062, -0.347, 9, 0.437, 0, 0, 10, 0.437, 0.836, -0.516, 11, 0.7,
                             0.971,
                             0, 12, 0.928, 0.827, 0, 13, 1.274, 0.45, 0.565, 14, 1.442, 0.533, 0, 15, 1.424, 0.725, 0.135, 16, 1.382, 0.824, 0,
                             17, 1.005, 1.309, 0, 18, 0.533, 1.802, 0, 19, 0.453, 1.974, 0}
                Case "DJ_END"
                    dataR = {1, 0, -2.81, -0.158, 2, 0.055, -2.649, 0, 3, 0.802, -1.679, 0.331, 4, 0.802, -1.509, 0, 5, 0.165, -0.824, -0.135,
                             6, 0.123, -0.725, 0, 7, 0.105, -0.533, -0.565, 8, 0.272, -0.45, 0, 9, 0.619, -0.827, 0, 10, 0.846, -0.971, 0.516,
                             11, 1.109, -0.836, 0, 12, 1.109, 0, 0.347, 13, 1.059, 0.062, 0, 14, 0.657, 0.062, -0.45, 15, 0.528, 0.209, 0, 16,
                             0.528, 0.601, -0.593, 17, 0.806, 0.679, 0, 18, 1.424, 0.138, -0.194, 19, 1.48, 0, 0, 20, 1.48, -1.281, -0.205, 21,
                             1.395, -1.511, 0, 22, 0.527, -2.592, 0.171, 23, 0.453, -2.803, 0}
                Case "DHU_END"
                    dataR = {1, -0.32, -0.786, -0.364, 2, -0.492, -0.6, 0, 3, -0.492, 0.204, -0.52, 4, -0.303, 0.285, 0, 5, 0.229, -0.096,
                             0.483, 6, 0.346, -0.044, 0, 7, 0.346, 0.413, 0.396, 8, 0, 0.696, 0, 9, -0.59, 0.696, 0.467, 10, -0.866, 0.414,
                             0,
                             11, -0.866, -0.76, 0.345, 12, -0.492, -1.13, 0}
                Case "DHU_START"
                    dataR = {1, 0.32, 0.786, -0.364, 2, 0.492, 0.6, 0, 3, 0.492, -0.204, -0.52, 4, 0.303, -0.285, 0, 5, -0.229, 0.096, 0.483,
                             6, -0.346, 0.044, 0, 7, -0.346, -0.413, 0.396,
                             8, 0, -0.696, 0, 9, 0.59, -0.696, 0.467, 10, 0.866, -0.414, 0,
                             11, 0.866, 0.76, 0.345, 12, 0.492, 1.13, 0}
                Case Else
                    If Right([type], 3) = "END" Then
                        dataR = {1, 0, 0.226, -0.414, 2, 0.472, 0.699, 0, 3, 0.741, 0.699, -0.173, 4, 0.99, 0.61, -0.225, 5, 1.28, 0, 0, 6,
                                 1.28,
                                 -0.202, -0.687, 7, 1.133, -0.258, 0, 8, 0.644, 0.286, 0.213, 9, 0.556, 0.325, 0, 10, 0.492, 0.325, 0.414, 11,
                                 0.374, 0.207, 0, 12, 0.374, -0.596, 0.385, 13, 0.551, -0.792, 0, 14, 1.291, -0.866, -0.664, 15, 1.355, -1.074, 0,
                                 16, 0.655, -1.661, 0, 17, 0.448, -1.932, 0}
                    Else
                        dataR = {1, 0, 1.189, 0.385, 2, 0.284, 0.876, 0, 3, 1.181, 0.786, -0.385, 4, 1.358, 0.59, 0, 5, 1.358, -0.207, -0.414, 6,
                                 1.24, -0.325, 0, 7, 1.176, -0.325, -0.213, 8, 1.088, -0.286, 0, 9, 0.599, 0.258, 0.687, 10, 0.453, 0.202, 0, 11,
                                 0.453, 0, 0.225, 12, 0.743, -0.61, 0.173, 13, 0.991, -0.699, 0, 14, 1.26, -0.699, 0.414, 15, 1.732, -0.226, 0, 16,
                                 1.732, 0.679, 0.385, 17, 1.307, 1.149, 0, 18, 0.658, 1.214, 0, 19, 0.455, 1.316, 0}
                    End If
            End Select
            Dim f1 As Boolean = True
            ' DHU shapes turn the shift off entirely, so their points are placed exactly as
            ' scaled.
            If Left([type], 3) = "DHU" Then f1 = False
            ' DX0 is chosen so that, after shifting, the last shape point's x minus the first's
            ' equals lastPnt.x − firstPnt.x. The lock therefore fits the gap between the two given
            ' points whatever the scale.
            Dim N As Integer = dataR.Length / 4, DX0 As Double = firstPnt.x - lastPnt.x - (dataR(1) - dataR((N - 1) * 4 + 1)) * scaleX, Pl As New sPolylineType, scale3 As Double = 1
            ' When exactly one of the scales is negative the shape is mirrored, which reverses arc
            ' direction, so every bulge is negated to keep the arcs bending the same way.
            Pl.addVertex(firstPnt) : If scaleX * scaleY < 0 Then scale3 = -1
            For i As Integer = 0 To N - 1
                Dim dxi As Double = 0
                If f1 And N - i < N_lock Then dxi = DX0
                Dim x1 As Double = dataR(i * 4 + 1) * scaleX - dxi, y1 As Double = dataR(i * 4 + 2) * scaleY
                Dim pV As New sPolylineVertexType(insPnt.x + x1, insPnt.y + y1, 0) With {.bulge = dataR(i * 4 + 3) * scale3}
                Pl.addVertex(pV)
            Next
            Pl.addVertex(lastPnt)
            Return Pl

        End Function


        ''' <summary>
        ''' Returns an arc on the given circle between the angles of p1 and p2 as seen from center.
        ''' Each angle is mapped by (720 − angle − 90) Mod 360, and the two are put in ascending
        ''' order unless keeporder is set. For example, 30° and 100° map to 240 and 170, which are
        ''' swapped; the span is 70, and since 240 + 70 ≤ 360 the arc runs from 240 to 310.
        ''' </summary>
        Friend Function arcCenterAndPoints(center As sVertexType, radius As Double, p1 As sVertexType, p2 As sVertexType, keeporder As Boolean) As sArcType
            Dim ang1 As Double, ang2 As Double
            Dim my0 As Object = -90
            ang1 = (720 - center.ThemBproper(p1).getAngleDeg() + my0) Mod 360
            ang2 = (720 - center.ThemBproper(p2).getAngleDeg() + my0) Mod 360
            If Not keeporder Then
                If ang2 < ang1 Then
                    Dim t As Double
                    t = ang1
                    ang1 = ang2
                    ang2 = t
                End If
            End If
            Dim dy1 As Double = Math.Abs(ang1 - ang2)
            ' When ang2 plus the span would pass 360, the arc is built from ang1 back by the span
            ' instead. For example, 200 and 300 give 200 to 100.
            If ang2 + dy1 > 360 Then
                Return New sArcType(center, radius, ang1, ang1 - dy1)
            Else
                Return New sArcType(center, radius, ang2, ang2 + dy1)
            End If
        End Function

        ''' <summary>
        ''' Gives the joint minimum and maximum of every pressure result for one stage, as {min,
        ''' max}. Callers pass it to renderDiagrams so that separate pressure diagrams share one
        ''' scale. The stage index must be valid for every result array read here.
        ''' </summary>
        Friend Function getPressuresMinMax(stageI As Integer) As Double()
            Dim P0L As New wallDiagram(thisWallRes.RES.EL, thisWallRes.SpLI, thisWallRes.SpLJ, stageI, True)
            Dim P0R As New wallDiagram(thisWallRes.RES.EL, thisWallRes.SpRI, thisWallRes.SpRJ, stageI, False)

            'Check if the effective pressure stands over the static envelope
            Dim P1L As New wallDiagram(thisWallRes.RES.EL, thisWallRes.SvTL, Nothing, stageI, True)
            Dim P1R As New wallDiagram(thisWallRes.RES.EL, thisWallRes.SvTR, Nothing, stageI, False)
            Dim P2L As New wallDiagram(thisWallRes.RES.EL, thisWallRes.SvL, Nothing, stageI, True)
            Dim P2R As New wallDiagram(thisWallRes.RES.EL, thisWallRes.SvR, Nothing, stageI, False)
            Dim P3L As New wallDiagram(thisWallRes.RES.EL, thisWallRes.WIL, thisWallRes.WJL, stageI, True)
            Dim P3LLoad As New wallDiagram(thisWallRes.RES.EL, thisWallRes.QpresI, thisWallRes.QpresJ, stageI, True)
            Dim P3LEQ As New wallDiagram(thisWallRes.RES.EL, thisWallRes.EQI, thisWallRes.EQJ, stageI, True)
            Dim P3LH As New wallDiagram(thisWallRes.RES.EL, thisWallRes.Wnet, Nothing, stageI, False)
            Dim P3PresLWL As New wallDiagram(thisWallRes.RES.EL, thisWallRes.WpresL, Nothing, stageI, True)
            Dim P3PresRWL As New wallDiagram(thisWallRes.RES.EL, thisWallRes.WpresR, Nothing, stageI, False)

            ' Each call folds another diagram's range into P0L, so after the last call P0L spans
            ' all of them. The order does not change the result.
            P0L.setCommonMinMax(P0R) 'One get the common max of the couples of diagaram which share the same SCALE
            P0L.setCommonMinMax(P1L)
            P0L.setCommonMinMax(P1R)
            P0L.setCommonMinMax(P2L)
            P0L.setCommonMinMax(P2R)
            P0L.setCommonMinMax(P3L)
            P0L.setCommonMinMax(P3LLoad)
            P0L.setCommonMinMax(P3LEQ)
            P0L.setCommonMinMax(P3LH)
            P0L.setCommonMinMax(P3PresLWL)
            P0L.setCommonMinMax(P3PresRWL)

            ' The apparent envelope counts only when it exists and has pressures for this stage.
            If thisWallRes.TotalApparentEnv IsNot Nothing Then
                If thisWallRes.TotalApparentEnv(stageI).PressI IsNot Nothing Then
                    Dim P4 As New wallDiagram(thisWallRes.RES.EL, thisWallRes.TotalApparentEnv(stageI).PressI, thisWallRes.TotalApparentEnv(stageI).PressJ, stageI, False)
                    P0L.setCommonMinMax(P4)
                End If
            End If


            Dim Wdx As Double() = {P0L.minValue, P0L.maxValue}
            Return Wdx
        End Function

        ''' <summary>
        ''' Builds a small block that marks a width with two arrows and a label. Each arrow line
        ''' runs from one end of the width to 1.5 text heights from the middle. When the width is
        ''' below 3·txtHt the lines point outward, as with 0.1 wide and txtHt 0.2, where they run
        ''' from ±0.05 to ±0.3. The label goes at the inner end of the left or right line.
        ''' </summary>
        Friend Function renderArrowsOutsideHorizontal(insMidPnt As sVertexType, width As Double, txtHt As Double, textOverride As String, layerName As String, flagTextOnLeft As Boolean, flagExtLines As Boolean) As sSimpleBlock
            Dim s As sSimpleBlock = New sSimpleBlock(layerName, "ByLayer")
            ' Nothing becomes an empty label, so the width-based text further down is never used.
            If textOverride Is Nothing Then textOverride = ""

            Dim W_red As Double = txtHt * 3
            Dim l0L As slineType = New slineType(insMidPnt.x - width / 2, insMidPnt.y, insMidPnt.x - W_red / 2, insMidPnt.y, layerName, "ByLayer")
            Dim l0R As slineType = New slineType(insMidPnt.x + width / 2, insMidPnt.y, insMidPnt.x + W_red / 2, insMidPnt.y, layerName, "ByLayer")
            s.addEntity(l0L, False) : s.addEntity(l0R, False)
            s.addEntity(l0L.getArrowHead(txtHt, 30, True), False) : s.addEntity(l0R.getArrowHead(txtHt, 30, True), False)

            ' Extension ticks are one text height tall, centred on the arrow line at both ends of
            ' the width.
            If flagExtLines Then
                Dim LL As New slineType(insMidPnt.x - width / 2, insMidPnt.y - txtHt / 2, insMidPnt.x - width / 2, insMidPnt.y + txtHt / 2, layerName, "ByLayer")
                Dim LR As New slineType(insMidPnt.x + width / 2, insMidPnt.y - txtHt / 2, insMidPnt.x + width / 2, insMidPnt.y + txtHt / 2, layerName, "ByLayer")
                s.addEntity(LL, False) : s.addEntity(LR, False)
            End If

            Dim textToLay As String
            If textOverride Is Nothing Then
                textToLay = String.Format("{0:0.00} ", width)
            Else
                textToLay = textOverride
            End If

            If flagTextOnLeft Then
                ' The left label is placed with alignment 11 at the left line's inner end; the
                ' right label uses the default alignment.
                Dim txtL As New sTextType(textToLay, l0L.vertex(1).x, l0L.vertex(1).y - txtHt / 2, txtHt, 0, layerName, "ByLayer") With {.alignment = 11}
                s.addEntity(txtL, False)
            Else
                Dim txtR As New sTextType(textToLay, l0R.vertex(1).x, l0R.vertex(1).y - txtHt / 2, txtHt, 0, layerName, "ByLayer")
                s.addEntity(txtR, False)

            End If


            Return s
        End Function

        ''' <summary>
        ''' Builds hatched ground bands beside the wall, as a block on layerName. The bands follow
        ''' the left surface into the wall, down its left face, across the bottom, up the right face
        ''' and out along the right surface. It always uses thisWallInstance, and it needs
        ''' setSurfaceElevations to have run first.
        ''' </summary>
        Friend Function renderDecorations(txtHt As Double, layerName As String) As sSimpleBlock
            Dim part1 As sSimpleBlock = New sSimpleBlock(layerName, "ByLayer")

            Dim part2 As sVertexType
            Dim part3 As Double = thisWall.W, D1 As Double = thisWallInstance.L

            part2 = New sVertexType(thisWallInstance.X, thisWallInstance.Top)

            If flagUseSurfaceElevations And Not thisWall.LagType = -1 Then

            End If

            ' DDs, 15% of the wall length, sets how far the bands reach past each surface point
            ' and up from the bottom. For example, L = 10 and Top = 0 give DDs = 1.5 and
            ' topWallLeft = −8.5.
            Dim DDs As Double = thisWallInstance.L * 0.15
            Dim inferiorLeft As Double = surfaceElevationLeft - DDs
            Dim inferiorRight As Double = surfaceElevationRight - DDs
            Dim topWallLeft As Double = thisWallInstance.Top - thisWallInstance.L + DDs

            Dim Pi1 As New sVertexType(part2.x, surfaceElevationLeft)
            Dim Pi2 As New sVertexType(part2.x, inferiorLeft)
            Dim Pi3 As New sVertexType(part2.x, topWallLeft)
            Dim p4 As New sVertexType(part2.x, part2.y - D1)

            Dim p1r As sVertexType, s0 As sVertexType
            ' A neighbouring surface point closer than DDs is used as it stands. Otherwise the
            ' surface line towards it is cut where it meets a vertical line DDs out from the wall,
            ' drawn between y = 10 and y = −10.
            If surfacePointNextLeft.x > part2.x - DDs Then
                p1r = surfacePointNextLeft.clone()
            Else
                Dim staticLine As New slineType(part2.x - DDs, 10, part2.x - DDs, -10, "0", "ByLayer")
                Dim dynLine As New slineType(part2.x, surfaceElevationLeft, surfacePointNextLeft.x, surfacePointNextLeft.y, "0", "ByLayer")
                p1r = dynLine.calcIntersectionWithLine(staticLine)
            End If


            Dim Pr1 As New sVertexType(part2.x + part3, surfaceElevationRight)
            Dim Pr2 As New sVertexType(part2.x + part3, inferiorRight)
            ' The right face uses the same lower limit, topWallLeft, as the left face.
            Dim Pr3 As New sVertexType(part2.x + part3, topWallLeft)
            Dim Pr4 As New sVertexType(part2.x + part3, part2.y - D1)
            If surfacePointNextRight.x < part2.x + part3 + DDs Then
                s0 = surfacePointNextRight.clone()
            Else
                Dim staticLine As New slineType(part2.x + part3 + DDs, 10, part2.x + part3 + DDs, -10, "0", "ByLayer")
                Dim dynLine As New slineType(part2.x + part3, surfaceElevationRight, surfacePointNextRight.x, surfacePointNextRight.y, "0", "ByLayer")
                s0 = dynLine.calcIntersectionWithLine(staticLine)

            End If

            Dim lstPl As New List(Of sPolylineType)
            Dim pl1 As New sPolylineType

            pl1.addVertex(p1r)
            pl1.addVertex(Pi1)
            ' When the band reaching down from the surface ends above the one reaching up from the
            ' bottom, the face is split and the middle stays bare. For example, surface 0, DDs 1.5
            ' and bottom −10: −1.5 > −8.5, so one band covers 0 to −1.5 and another starts at
            ' −8.5.
            If inferiorLeft > topWallLeft Then
                pl1.addVertex(Pi2)
                lstPl.Add(pl1)
                pl1 = New sPolylineType
                pl1.addVertex(Pi3)
            End If
            pl1.addVertex(p4)
            pl1.addVertex(Pr4)
            If inferiorRight > topWallLeft Then
                pl1.addVertex(Pr3)
                lstPl.Add(pl1)
                pl1 = New sPolylineType
                pl1.addVertex(Pr2)
            End If
            pl1.addVertex(Pr1)
            pl1.addVertex(s0)
            lstPl.Add(pl1)

            For Each pl1 In lstPl
                ' Each path is offset by 1.9 text heights and reversed, then the original path is
                ' appended to close a band between the two. It is hatched twice, at 35° and 87°,
                ' on the HATCHES layer.
                Dim pl2 As sPolylineType = pl1.calcOffset(1.9 * txtHt)
                pl2.reverse()
                pl2.addVertexArray(pl1.vertex)
                pl2.closed = True
                part1.importFromSimpleBlock(pl2.renderLineHatch(txtHt, 35, "HATCHES"), False)
                part1.importFromSimpleBlock(pl2.renderLineHatch(txtHt, 87, "HATCHES"), False)
            Next


            Return part1
        End Function

        ''' <summary>
        ''' Draws one result diagram of the given type for a stage and returns its blocks. It
        ''' returns Nothing when the results have no element list, and an empty list for unlisted
        ''' types. Paired diagrams render the left side with axis and title and the right without.
        ''' The right-side title passed is "{Not Rendered}".
        ''' </summary>
        Friend Function renderDiagrams(diagramType As Integer, ByRef parentDS As encapDesignSection, ByRef insPnt As sVertexType, availableWidth As Double, stageI As Integer, txtHt As Double,
                                       ByRef minMax As Double(), flagRenderAxis As Boolean, titleOverride As String) As List(Of sSimpleBlock)
            Dim s As sSimpleBlock, Lx As List(Of sSimpleBlock)
            Dim blck As List(Of sSimpleBlock) = New List(Of sSimpleBlock)
            Dim flagImportMinMax As Boolean = False
            ' A minMax array, as returned by getPressuresMinMax, is imported into the left diagram
            ' before it is merged with its partner; it must hold at least two values.
            If Not minMax Is Nothing Then flagImportMinMax = True
            Dim title As String, title1 As String, title2 As String, title3 As String, title4 As String, title5 As String
            If Not thisWallRes.RES.EL Is Nothing Then
                title = parentDS.arrayRefs.rDrawResultSettings(diagramType).ShortTitle
                If Not titleOverride Is Nothing Then title = titleOverride
                ' Titles differ only in their unit suffix: stress, moment per length, length per
                ' length, force per length, or small length. Each case picks the one that fits its
                ' values.
                title1 = title & " (" & parentDS.thisSection.ProjectInfo.UnitS & ")"
                title2 = title & " (" & parentDS.thisSection.ProjectInfo.UnitM & "/" & parentDS.thisSection.ProjectInfo.UnitL & ")"

                title3 = title & " (" & parentDS.thisSection.ProjectInfo.UnitL & "/" & parentDS.thisSection.ProjectInfo.UnitL & ")"
                title4 = title & " (" & parentDS.thisSection.ProjectInfo.UnitF & "/" & parentDS.thisSection.ProjectInfo.UnitL & ")"
                title5 = title & " (" & parentDS.thisSection.ProjectInfo.UnitD & ")"

                Dim FLAGarrowDisplay As Boolean = parentDS.arrayRefs.rDrawResultSettings(diagramType).ShowArrows

                Select Case diagramType
                    Case enumDiagramType.MatrOutSoilMPa
                        Dim DpL0 As New wallDiagram(thisWallRes.RES.EL, thisWallRes.SpLI, thisWallRes.SpLJ, stageI, True)
                        Dim DpR0 As New wallDiagram(thisWallRes.RES.EL, thisWallRes.SpRI, thisWallRes.SpRJ, stageI, False)
                        If flagImportMinMax Then DpL0.importMinMax(minMax(0), minMax(1))
                        DpL0.setCommonMinMax(DpR0)
                        ' Merging the right diagram into the left one before either is rendered
                        ' makes both sides draw at the same scale.
                        Dim LL As List(Of sSimpleBlock) = DpL0.renderDiagram(insPnt, availableWidth, stageI, txtHt, "SOIL_PRESSURE", flagRenderAxis, title1, FLAGarrowDisplay, True, False, False)
                        For Each sV As sSimpleBlock In LL
                            blck.Add(sV)
                        Next
                        Dim Lx2 As List(Of sSimpleBlock) = DpR0.renderDiagram(insPnt, availableWidth, stageI, txtHt, "SOIL_PRESSURE", False, "{Not Rendered}", FLAGarrowDisplay, True, False, False)
                        For Each s In Lx2 : blck.Add(s) : Next
                    Case enumDiagramType.SoilStressVerticalKnm
                        Dim DpL0 As New wallDiagram(thisWallRes.RES.EL, thisWallRes.SvTL, Nothing, stageI, True)
                        Dim DpR0 As New wallDiagram(thisWallRes.RES.EL, thisWallRes.SvTR, Nothing, stageI, False)
                        If flagImportMinMax Then DpL0.importMinMax(minMax(0), minMax(1))
                        DpL0.setCommonMinMax(DpR0)

                        Dim LL As List(Of sSimpleBlock) = DpL0.renderDiagram(insPnt, availableWidth, stageI, txtHt, "STRESS_VERTICAL", flagRenderAxis, title1, FLAGarrowDisplay, True, False, False)
                        For Each sV As sSimpleBlock In LL
                            blck.Add(sV)
                        Next
                        Dim Lx2 As List(Of sSimpleBlock) = DpR0.renderDiagram(insPnt, availableWidth, stageI, txtHt, "STRESS_VERTICAL", False, "{Not Rendered}", FLAGarrowDisplay, True, False, False)
                        For Each s In Lx2 : blck.Add(s) : Next

                    Case enumDiagramType.VerticalEffectiveStress_eff
                        Dim DpL As New wallDiagram(thisWallRes.RES.EL, thisWallRes.SvL, Nothing, stageI, True)
                        Dim DpR As New wallDiagram(thisWallRes.RES.EL, thisWallRes.SvR, Nothing, stageI, False)
                        If flagImportMinMax Then DpL.importMinMax(minMax(0), minMax(1))
                        DpL.setCommonMinMax(DpR)
                        Lx = DpL.renderDiagram(insPnt, availableWidth, stageI, txtHt, "STRESS_VERT_EFFECTIVE", flagRenderAxis, title1, FLAGarrowDisplay, True, False, False)
                        For Each sV As sSimpleBlock In Lx
                            blck.Add(sV)
                        Next
                        Dim Lx2 As List(Of sSimpleBlock) = DpR.renderDiagram(insPnt, availableWidth, stageI, txtHt, "STRESS_VERT_EFFECTIVE", False, "{Not Rendered}", FLAGarrowDisplay, True, False, False)
                        For Each s In Lx2 : blck.Add(s) : Next

                    Case enumDiagramType.NetPressureeffKpa
                        Dim DpL As New wallDiagram(thisWallRes.RES.EL, thisWallRes.WIL, thisWallRes.WJL, stageI, True)
                        If flagImportMinMax Then DpL.importMinMax(minMax(0), minMax(1))
                        Lx = DpL.renderDiagram(insPnt, availableWidth, stageI, txtHt, "PRESS_NET", flagRenderAxis, title1, FLAGarrowDisplay, True, False, False)
                        For Each sV As sSimpleBlock In Lx
                            blck.Add(sV)
                        Next

                    Case enumDiagramType.WaterNetKpa
                        Dim DpL0 As New wallDiagram(thisWallRes.RES.EL, thisWallRes.Wnet, Nothing, stageI, False)
                        If flagImportMinMax Then DpL0.importMinMax(minMax(0), minMax(1))
                        Lx = DpL0.renderDiagram(insPnt, availableWidth, stageI, txtHt, "WATER_NET", flagRenderAxis, title1, FLAGarrowDisplay, True, False, False)
                        For Each sV As sSimpleBlock In Lx
                            blck.Add(sV)
                        Next

                    Case enumDiagramType.WaterPressureSOIL_Kpa

                        Dim DpL0 As New wallDiagram(thisWallRes.RES.EL, thisWallRes.WpresL, Nothing, stageI, True)
                        Dim DpR0 As New wallDiagram(thisWallRes.RES.EL, thisWallRes.WpresR, Nothing, stageI, False)

                        If flagImportMinMax Then DpL0.importMinMax(minMax(0), minMax(1))
                        DpL0.setCommonMinMax(DpR0)
                        Dim LL As List(Of sSimpleBlock) = DpL0.renderDiagram(insPnt, availableWidth, stageI, txtHt, "WATER_PRESS", flagRenderAxis, title1, FLAGarrowDisplay, True, False, False)
                        For Each sV As sSimpleBlock In LL
                            blck.Add(sV)
                        Next
                        Dim Lx2 As List(Of sSimpleBlock) = DpR0.renderDiagram(insPnt, availableWidth, stageI, txtHt, "WATER_PRESS", False, "{Not Rendered}", FLAGarrowDisplay, True, False, False)
                        For Each s In Lx2 : blck.Add(s) : Next


                    Case enumDiagramType.EarthquakeKpa
                        Dim DpL0 As New wallDiagram(thisWallRes.RES.EL, thisWallRes.EQI, thisWallRes.EQJ, stageI, True)
                        If flagImportMinMax Then DpL0.importMinMax(minMax(0), minMax(1))
                        Lx = DpL0.renderDiagram(insPnt, availableWidth, stageI, txtHt, "SEISMIC", flagRenderAxis, title1, FLAGarrowDisplay, True, False, False)
                        For Each sV As sSimpleBlock In Lx
                            blck.Add(sV)
                        Next

                    Case enumDiagramType.SurchargeKpa
                        Dim DpL0 As New wallDiagram(thisWallRes.RES.EL, thisWallRes.QpresI, thisWallRes.QpresJ, stageI, True)
                        If flagImportMinMax Then DpL0.importMinMax(minMax(0), minMax(1))
                        Lx = DpL0.renderDiagram(insPnt, availableWidth, stageI, txtHt, "SURCHARGE", flagRenderAxis, title1, FLAGarrowDisplay, True, False, False)
                        For Each sV As sSimpleBlock In Lx
                            blck.Add(sV)
                        Next

                    Case enumDiagramType.MomentKNm
                        Dim DpL0 As New wallDiagram(thisWallRes.RES.EL, thisWallRes.RES.M, Nothing, stageI, True)
                        ' Moment, shear and axial values are divided by the wall spacing S, which
                        ' is why their titles use per-length units. A spacing of 0 would make the
                        ' factor infinite.
                        DpL0.scaleValues(1 / thisWall.S)
                        Lx = DpL0.renderDiagram(insPnt, availableWidth, stageI, txtHt, "MOMENT", flagRenderAxis, title2, FLAGarrowDisplay, True, False, True)
                        For Each sV As sSimpleBlock In Lx
                            blck.Add(sV)
                        Next

                    Case enumDiagramType.TaglioKnm
                        Dim DpL0 As New wallDiagram(thisWallRes.RES.EL, thisWallRes.RES.VI, thisWallRes.RES.VJ, stageI, False)
                        DpL0.scaleValues(1 / thisWall.S)
                        Lx = DpL0.renderDiagram(insPnt, availableWidth, stageI, txtHt, "SHEAR", flagRenderAxis, title4, FLAGarrowDisplay, True, False, False)
                        For Each sV As sSimpleBlock In Lx
                            blck.Add(sV)
                        Next

                    Case enumDiagramType.AxialKNm
                        Dim DpL0 As New wallDiagram(thisWallRes.RES.EL, thisWallRes.RES.P, Nothing, stageI, False)
                        DpL0.scaleValues(1 / thisWall.S)
                        Lx = DpL0.renderDiagram(insPnt, availableWidth, stageI, txtHt, "AXIAL", flagRenderAxis, title4, FLAGarrowDisplay, True, False, False)
                        For Each sV As sSimpleBlock In Lx
                            blck.Add(sV)
                        Next

                    Case enumDiagramType.DeflectionCM
                        Dim DpL0 As New wallDiagram(thisWallRes.RES.EL, thisWallRes.dx, Nothing, stageI, False)
                        ' Deflection is scaled by the results' own S, not the wall's.
                        DpL0.scaleValues(1 / thisWallRes.S)
                        Lx = DpL0.renderDiagram(insPnt, availableWidth, stageI, txtHt, "DEFLECTION", flagRenderAxis, title5, FLAGarrowDisplay, True, False, False)
                        For Each sV As sSimpleBlock In Lx
                            blck.Add(sV)
                        Next
                    Case enumDiagramType.WaterGradientAdimensional
                        Dim DpL0 As New wallDiagram(thisWallRes.RES.EL, thisWallRes.iHydL, Nothing, stageI, True)
                        Dim DpR0 As New wallDiagram(thisWallRes.RES.EL, thisWallRes.iHydR, Nothing, stageI, False)
                        DpL0.setCommonMinMax(DpR0)
                        Lx = DpL0.renderDiagram(insPnt, availableWidth, stageI, txtHt, "WATER_GRADIENT", flagRenderAxis, title3, FLAGarrowDisplay, True, False, False)
                        For Each sV As sSimpleBlock In Lx
                            blck.Add(sV)
                        Next
                        Dim Lx2 As List(Of sSimpleBlock) = DpR0.renderDiagram(insPnt, availableWidth, stageI, txtHt, "WATER_GRADIENT", False, "{Not Rendered}", FLAGarrowDisplay, True, False, False)
                        For Each s In Lx2 : blck.Add(s) : Next

                    Case enumDiagramType.TotalApparentEnvelope
                        ' AndAlso keeps the stage index from being read when the envelope array is
                        ' Nothing.
                        If thisWallRes.TotalApparentEnv IsNot Nothing AndAlso thisWallRes.TotalApparentEnv(stageI).PressI IsNot Nothing Then
                            Dim DpL0 As New wallDiagram(thisWallRes.RES.EL, thisWallRes.TotalApparentEnv(stageI).PressI, thisWallRes.TotalApparentEnv(stageI).PressJ, stageI, True)
                            If flagImportMinMax Then DpL0.importMinMax(minMax(0), minMax(1))
                            Lx = DpL0.renderDiagram(insPnt, availableWidth, stageI, txtHt, "APPARENT_ENVELOPE", flagRenderAxis, title1, FLAGarrowDisplay, True, False, False)
                            For Each sV As sSimpleBlock In Lx
                                blck.Add(sV)
                            Next
                        End If


                    Case Else

                End Select
                Return blck

            Else
                Return Nothing
            End If
        End Function

    End Class


End Namespace
