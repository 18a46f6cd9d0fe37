' Builds and previews the temporary items a user is placing in the 2D section view: line loads,
' surcharges, supports, footings, prescribed loads and surface or water lines. Each _Redim or
' first-point routine sizes the temporary object's per-entry arrays from the entry count of the
' current design section's first staging list and sets its defaults. Each _Draw routine then moves
' that object to the cursor position Xcur/Zcur, or onto the ground surface, and hands it to the
' matching DrawDeepEX2D routine. The sizing routines must therefore run before drawing, because
' drawing indexes those arrays by MyN. The remaining routines refresh the drawing, recheck stages
' after results change, and translate the form's controls and menus.
Imports System.Math
Imports DEEPEX2014.MOD_PrescribedConditions
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_StaticProcedures
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MOD_ShapeFunctions
Imports DEEPEX2014.MOD_DrawDeepEX2D
Imports DEEPEX2014.MODENG
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.MODmaterials
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.ModExcavations
Imports DEEPEX2014.MOD_LineLoads
Imports DEEPEX2014.ModBureauxSPP.ClassBureauxSol
Imports DEEPEX2014.MOD_StripSurcharges
Imports DEEPEX2014.MOD_Localization
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MOD_Stages

Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Sizes TempLineLoad for NST+1 entries. Surface loads and free loads (neither surface nor
    ''' wall) get Pz=1 and Px=0 in every entry; wall loads get Px=1 and Pz=0.
    ''' </summary>
    Private Sub TempLineLoad_Redim(ByRef IsSurface As Boolean, ByRef IsWall As Boolean)
        Dim MyProject As Project3D_Deep = Project3D
        Dim NST As Integer = MyProject.DesignSections(nSectionCur).Staging(0).S.Count - 1
        RedimLineLoad(TempLineLoad, NST)
        TempLineLoad.IsSurface = IsSurface
        TempLineLoad.IsOnWall = IsWall
        Dim i As Integer
        If IsSurface Then
            For i = 0 To NST
                TempLineLoad.Pz(i) = 1.0
                TempLineLoad.Px(i) = 0.0
            Next
        ElseIf Not IsSurface = True And Not IsWall = True Then
            For i = 0 To NST
                TempLineLoad.Pz(i) = 1.0
                TempLineLoad.Px(i) = 0.0
            Next
        End If
        ' This is a separate If rather than an ElseIf, so when IsSurface and IsWall are both true
        ' the wall values are written last and win.
        If IsWall Then
            For i = 0 To NST
                TempLineLoad.Pz(i) = 0.0
                TempLineLoad.Px(i) = 1.0
            Next
        End If
    End Sub

    ''' <summary>
    ''' Only the Z entry for stage MyN is updated, so TempLineLoad_Redim must already have sized Z
    ''' past MyN. A surface load snaps to the ground elevation at Xcur; any other load follows the
    ''' cursor's Zcur.
    ''' </summary>
    Private Sub TempLineLoad_Draw(ByRef g As System.Drawing.Graphics, ByRef DS As DesignSection, ByRef MyN As Integer, MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCLLOAD As Double)

        TempLineLoad.X = Xcur

        If (TempLineLoad.IsSurface) Then
            TempLineLoad.Z(MyN) = Y_SurfaceGeneral(MyN, Xcur, DS, Project3D)
        Else
            TempLineLoad.Z(MyN) = Zcur
        End If

        DrawDeepEX2D.DrawLineLoad(g, TempLineLoad, MyN, Xo, Yo, MyG, DS.MyInfo, SCLLOAD, False, 0, MyFontMedium)

    End Sub

    ''' <summary>
    ''' Same pattern as TempLineLoad_Redim: every entry is marked active. Surface and free
    ''' surcharges get SetQxQz(i, 0, 1), wall surcharges get SetQxQz(i, 1, 0), and the wall branch
    ''' overrides when both flags are set.
    ''' </summary>
    Private Sub TempSurcharge_Redim(ByRef IsSurface As Boolean, ByRef IsWall As Boolean)
        Dim MyProject As Project3D_Deep = Project3D
        Dim NST As Integer = MyProject.DesignSections(nSectionCur).Staging(0).S.Count - 1
        Redim_SurchargeNstages(tempSurcharge, NST)
        tempSurcharge.IsSurface = IsSurface
        tempSurcharge.IsOnWall = IsWall
        Dim i As Integer
        For i = 0 To NST
            tempSurcharge.SetActive(i, True)
        Next
        If IsSurface Then
            For i = 0 To NST
                tempSurcharge.SetQxQz(i, 0.0, 1.0)
            Next
        ElseIf Not IsSurface = True And Not IsWall = True Then
            For i = 0 To NST
                tempSurcharge.SetQxQz(i, 0.0, 1.0)
            Next
        End If
        If IsWall Then
            For i = 0 To NST
                tempSurcharge.SetQxQz(i, 1.0, 0.0)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Nothing is drawn unless the surcharge is active for MyN. The point with index 1 follows the
    ''' cursor; index 0 was fixed by TempSurcharge_PassFirstPoint. The surcharge is then drawn as a
    ''' wall, free or surface surcharge.
    ''' </summary>
    Private Sub TempSurcharge_Draw(ByRef g As System.Drawing.Graphics, ByRef DS As DesignSection, ByRef MyN As Integer, MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCLLOAD As Double)

        If (tempSurcharge.IsActive(MyN)) Then
            tempSurcharge.SetX(1, Xcur)
            Dim myY As Double
            If (tempSurcharge.IsSurface) Then
                myY = Y_SurfaceGeneral(MyN, Xcur, DS, Project3D)
            Else
                myY = Zcur
            End If
            tempSurcharge.SetZ(1, myY, MyN)
            If (tempSurcharge.IsSurface = False) Then
                If (tempSurcharge.IsOnWall) Then
                    ' A wall surcharge keeps X2 equal to X1, the first click's X, so only its
                    ' elevation span follows the cursor. It is drawn with the horizontal load
                    ' scale SCLLOADx.
                    tempSurcharge.X2 = tempSurcharge.X1
                    DrawDeepEX2D.DrawWallSurcharge(g, tempSurcharge, MyN, Xo, Yo, MyG, DS.MyInfo, SCLLOAD, False, 0, MyFontMedium, SCLLOADx)
                Else
                    DrawDeepEX2D.DrawSurcharge(g, tempSurcharge, MyN, Xo, Yo, MyG, DS.MyInfo, SCLLOAD, False, 0, MyFontMedium, System.Drawing.Color.Red)
                End If
            Else
                ' The first wall index found at Xcur for stage MyN selects the staging whose stage
                ' data the surface surcharge is drawn against. When no wall is found there,
                ' staging 0 is used.
                Dim WW As List(Of Integer) = DS.ListOfWallsAtX(Xcur, MyN)
                Dim idxW As Integer = 0
                If (WW.Count > 0) Then idxW = WW(0)
                DrawDeepEX2D.DrawSurfaceSurcharge(g, tempSurcharge, DS.Staging(idxW).S(MyN), MyN, Xo, Yo, MyG, DS.MyInfo, SCLLOAD, False, 0, MyFontMedium)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Re-runs TempSurcharge_Redim, which resets all defaults, then records the first click. X1
    ''' becomes Xcur, and the index-0 elevation for stage MyN becomes the ground level or Zcur. The
    ''' sizing comes from section nSectionCur while the loop runs over DS's entries, so DS is
    ''' expected to be that section.
    ''' </summary>
    Private Sub TempSurcharge_PassFirstPoint(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef IsSurface As Boolean, ByRef IsWall As Boolean)
        TempSurcharge_Redim(IsSurface, IsWall)
        Dim myY As Double
        Dim i As Integer
        For i = 0 To DS.Staging(0).S.Count - 1
            tempSurcharge.SetActive(i, True)
            tempSurcharge.X1 = Xcur
            If (tempSurcharge.IsSurface) Then
                myY = Y_SurfaceGeneral(MyN, Xcur, DS, Project3D)
            Else
                myY = Zcur
            End If
            tempSurcharge.SetZ(0, myY, MyN)
        Next
    End Sub

    ''' <summary>
    ''' Records the first click as the support's anchor X/Z, sizes the support for NST+1 entries on
    ''' wall Windex and activates them all. It also stores the Type code that TempSupport_Draw
    ''' switches on.
    ''' </summary>
    Private Sub TempSupport_AddFirstPoint(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef IsSurface As Boolean, ByRef IsWall As Boolean, Windex As Integer, Type As Integer)
        Dim NST As Integer = DS.Staging(0).S.Count - 1
        Dim i As Integer
        Redim_Support_Nstages(TempSupport, NST, Windex)
        TempSupport.X = Xcur
        TempSupport.Z = Zcur
        For i = 0 To NST
            TempSupport.IsActive(i) = True
        Next
        TempSupport.Type = Type
    End Sub

    ''' <summary>
    ''' Derives angle (degrees), free length and fixed length from the anchor point to the cursor,
    ''' then draws the support. Two-point types exit without drawing while ClickIs is below 1. Any
    ''' Type not listed (for example 7) leaves angle and both lengths at their default 0.
    ''' </summary>
    Private Sub TempSupport_Draw(ByRef g As System.Drawing.Graphics, ByRef DS As DesignSection, ByRef MyN As Integer, MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCLLOAD As Double)
        Dim angle, d, Lfix, Lfree As Double
        ' Grows IsActive to at least MyN+1 entries so the point-support cases can set index MyN.
        ' Preserve keeps the existing flags, and new entries start False.
        If (TempSupport.IsActive Is Nothing) Then
            ReDim Preserve TempSupport.IsActive(MyN)
        ElseIf (TempSupport.IsActive.GetUpperBound(0) < MyN) Then
            ReDim Preserve TempSupport.IsActive(MyN)
        End If
        Select Case TempSupport.Type
            Case 0 'strut
                If (ClickIs < 1) Then Exit Sub
                Try
                    ' The angle of the line from the cursor to the anchor, shifted by PI and
                    ' converted to degrees; a failed angle lookup falls back to 0. Example: a
                    ' result of PI radians gives 180 degrees.
                    angle = FindAnglefromX(Xcur, Zcur, TempSupport.X, TempSupport.Z) - PI
                Catch ex As Exception
                    angle = 0.0
                End Try
                angle = angle * (180 / PI)
                ' Straight-line length; a strut splits it equally. Example: anchor (0,0) and
                ' cursor (3,4) give d=5, so Lfree=2.5 and Lfix=2.5.
                d = Sqrt((TempSupport.X - Xcur) ^ 2 + (TempSupport.Z - Zcur) ^ 2)
                Lfree = d * 0.5
                Lfix = d * 0.5
            Case 1 'ground anchor
                If (ClickIs < 1) Then Exit Sub
                ' Horizontal supports use only the X offset: angle 0 when the cursor is at or left
                ' of the anchor, otherwise 180. Example: anchor X=10 and cursor X=4 give angle 0
                ' and Lfree=6.
                If (Xcur <= TempSupport.X) Then
                    angle = 0
                Else
                    angle = 180
                End If
                d = Abs(TempSupport.X - Xcur)
                Lfree = d
                Lfix = 0.0
            Case 2 'inclined anchor
                If (ClickIs < 1) Then Exit Sub
                Try
                    angle = FindAnglefromX(Xcur, Zcur, TempSupport.X, TempSupport.Z) - PI
                Catch ex As Exception
                    angle = 0.0
                End Try
                angle = angle * (180 / PI)
                d = Sqrt((TempSupport.X - Xcur) ^ 2 + (TempSupport.Z - Zcur) ^ 2)
                ' An inclined anchor is drawn with its whole length free; for anchor (0,0) and
                ' cursor (3,4) that is Lfree=5.
                Lfree = d
                Lfix = 0.0
            Case 3 'pin-jointed beam
                If (ClickIs < 1) Then Exit Sub
                If (Xcur <= TempSupport.X) Then
                    angle = 0
                Else
                    angle = 180
                End If
                d = Abs(TempSupport.X - Xcur)
                Lfree = d
                Lfix = 0.0
            Case 4 'support to foundation
                ' Point supports (types 4 to 6) follow the cursor instead of a first click, face
                ' 180 degrees, have no length, and are activated for the shown stage.
                angle = 180
                TempSupport.X = Xcur : TempSupport.Z = Zcur
                Lfree = 0.0 : Lfix = 0.0
                TempSupport.IsActive(MyN) = True
            Case 5 'support to rock
                angle = 180
                TempSupport.X = Xcur : TempSupport.Z = Zcur
                Lfree = 0.0 : Lfix = 0.0
                TempSupport.IsActive(MyN) = True
            Case 6 'restrain from rotation or translation
                angle = 180
                TempSupport.X = Xcur : TempSupport.Z = Zcur
                Lfree = 0.0 : Lfix = 0.0
                TempSupport.IsActive(MyN) = True
            Case 8, 9, 10 'external anchor
                If (ClickIs < 1) Then Exit Sub
                Try
                    angle = FindAnglefromX(Xcur, Zcur, TempSupport.X, TempSupport.Z) - PI
                Catch ex As Exception
                    angle = 0.0
                End Try
                angle = angle * (180 / PI)
                d = Sqrt((TempSupport.X - Xcur) ^ 2 + (TempSupport.Z - Zcur) ^ 2)
                ' External anchors get a free length of 1 and the rest as fixed length; d=5 gives
                ' Lfix=4, and d below 1 makes Lfix negative.
                Lfree = 1.0
                Lfix = d - 1.0
        End Select
        TempSupport.Angle = angle
        TempSupport.Lfix = Lfix
        TempSupport.Lfree = Lfree

        ' The preview is attached to no wale beam.
        TempSupport.WaleBeamIndex = -1
        TempSupport.WaleBeamIndexEnd = -1
        DrawDeepEX2D.DrawSupport(g, TempSupport, MyG, DS.MyInfo, Xo, Yo, SCLLOAD, MyN, False, 0, False, 0, MyFontMedium, DS, True, False, Project3D)
    End Sub

    ''' <summary>
    ''' Prepares tempFooting at the cursor with the next ID, equal to the footing count (3 existing
    ''' footings give ID 3, none gives 0). It also passes the staging and wall on the cursor's side.
    ''' </summary>
    Private Sub TempFooting_Redim()

        Dim MyP As Project3D_Deep = Project3D
        Dim NST As Integer = MyP.DesignSections(nSectionCur).Staging(0).S.Count - 1
        Dim NW As Integer = MyP.DesignSections(nSectionCur).GetNumberOfWalls
        Dim IDnew As Integer

        IDnew = MyP.Footings.Count - 1
        IDnew = IDnew + 1

        If Not MyP.DesignSections(nSectionCur).UseRightWall Then
            tempFooting.SetDefault(Xcur, Zcur, IDnew, 0, MyP.DesignSections(nSectionCur).Staging(0).S, MyP.GeneralInfo.UnitSystem, MyP.DesignSections(nSectionCur).Staging(0).MyWall, MyP.DesignSections(nSectionCur).Staging(0).S.Count - 1, MyP)
        Else
            ' With a right wall, NW is the wall count and the cursor is compared against
            ' Staging(NW)'s wall X. At or left of it staging 0 is used, otherwise staging 1; the
            ' entry count always comes from staging 0.
            If Xcur <= MyP.DesignSections(nSectionCur).Staging(NW).MyWall.X Then
                tempFooting.SetDefault(Xcur, Zcur, IDnew, 0, MyP.DesignSections(nSectionCur).Staging(0).S, MyP.GeneralInfo.UnitSystem, MyP.DesignSections(nSectionCur).Staging(0).MyWall, MyP.DesignSections(nSectionCur).Staging(0).S.Count - 1, MyP)
            Else
                tempFooting.SetDefault(Xcur, Zcur, IDnew, 0, MyP.DesignSections(nSectionCur).Staging(1).S, MyP.GeneralInfo.UnitSystem, MyP.DesignSections(nSectionCur).Staging(1).MyWall, MyP.DesignSections(nSectionCur).Staging(0).S.Count - 1, MyP)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Moves tempFooting to Xcur. A surface footing takes the ground elevation for stage MyN: when
    ''' the right wall is used and Xcur lies right of staging 0's wall, the elevation comes from
    ''' staging 1, otherwise from staging 0. Any other footing takes Zcur.
    ''' </summary>
    Private Sub TempFootingLoad_Draw(ByRef g As System.Drawing.Graphics, ByRef DS As DesignSection, ByRef MyN As Integer, MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCLLOAD As Double, ByRef P3 As Project3D_Deep)

        tempFooting.x = Xcur

        If (tempFooting.IsSurface) Then
            Dim p4 As Double
            If Not DS.UseRightWall Then
                p4 = Y_Surface(MyN, Xcur, DS.Staging(0).S(MyN), DS.Staging(0).MyWall, P3, False)
            Else
                If Xcur <= DS.Staging(0).MyWall.X Then
                    p4 = Y_Surface(MyN, Xcur, DS.Staging(0).S(MyN), DS.Staging(0).MyWall, P3, False)
                Else
                    p4 = Y_Surface(MyN, Xcur, DS.Staging(1).S(MyN), DS.Staging(1).MyWall, P3, False)
                End If
            End If
            tempFooting.z(MyN) = p4
        Else
            tempFooting.z(MyN) = Zcur
        End If


        tempFooting.Draw(g, MyG, MyN, Xo, Yo, DS.MyInfo, Project3D)

    End Sub

    ''' <summary>
    ''' Draws a rubber-band line from the last clicked point to the cursor. Model coordinates become
    ''' pixels as Xo+(x-Xmin)*ScaleX and Yo+(Ymax-y)*ScaleY, so y grows upward on screen. Example:
    ''' Xo=50, Xmin=0, ScaleX=10, x=2 gives 70.
    ''' </summary>
    Private Sub TempLineDraw(ByRef g As System.Drawing.Graphics, MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyPen As System.Drawing.Pen)
        Dim x1, y1, x2, y2 As Integer
        Try
            ' With no clicked point yet the indexing throws, the exception is swallowed, and no
            ' line is drawn.
            Dim i As Integer = DrawDeepEX2D.ClickedX.GetUpperBound(0)
            x1 = CInt(Xo + (DrawDeepEX2D.ClickedX(i) - MyG.Xmin) * MyG.ScaleX)
            x2 = CInt(Xo + (Xcur - MyG.Xmin) * MyG.ScaleX)
            y1 = CInt(Yo + (MyG.Ymax - DrawDeepEX2D.ClickedY(i)) * MyG.ScaleY)
            y2 = CInt(Yo + (MyG.Ymax - Zcur) * MyG.ScaleY)
            g.DrawLine(MyPen, x1, y1, x2, y2)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Fills tempSurfaceLine from the selected item for stage MyN so it can be edited or drawn. On
    ''' any runtime error the routine jumps to L0 and leaves, and the line may be only partly
    ''' filled.
    ''' </summary>
    Private Sub TempSurfaceLinePassData(ByRef DS As DesignSection, ByRef iSide As Integer, ByRef MyN As Integer, Optional Windex As Integer = -1)
        On Error GoTo L0

        Select Case iSide
            Case SEL_ITEM_LEFTSURFACE
                tempSurfaceLine.GenerateFromDpoints(DS.Staging(0).S(MyN).SurfaceL)
            Case SEL_ITEM_CENTERSURFACE
                ' The center surface is read from staging 1's left surface list.
                tempSurfaceLine.GenerateFromDpoints(DS.Staging(1).S(MyN).SurfaceL)
            Case SEL_ITEM_RIGHTSURFACE
                If DS.GetNumberOfWalls = 0 Then
                    tempSurfaceLine.GenerateFromDpoints(DS.Staging(0).S(MyN).SurfaceR)
                Else
                    ' A negative Windex, the default, means staging 1.
                    If Windex < 0 Then tempSurfaceLine.GenerateFromDpoints(DS.Staging(1).S(MyN).SurfaceR) Else tempSurfaceLine.GenerateFromDpoints(DS.Staging(Windex).S(MyN).SurfaceR)
                End If
            Case SEL_ITEM_GROUNDWATER
                If DS.Water(0, MyN).UseCustomSurface = True Then

                    ' A custom water surface is copied point for point into tempSurfaceLine.
                    DS.Water(0, MyN).CustomSurface.Copy(DS.Water(0, MyN).CustomSurface, tempSurfaceLine)

                Else
                    ' Without a custom surface the water table becomes a horizontal two-point line
                    ' whose X extent comes from entry 0 of staging 0, not from MyN. SEL_j picks
                    ' the elevation: -1 uses Z across the left surface, while 0 and 1 use Zexc
                    ' across the right surface. A SEL_j value outside these leaves tempSurfaceLine
                    ' unchanged.
                    Select Case SEL_j
                        Case -1
                            ReDim tempSurfaceLine.PT(1)
                            tempSurfaceLine.PT(0).X = DS.Staging(0).S(0).SurfaceL(0).X
                            tempSurfaceLine.PT(1).X = DS.Staging(0).S(0).SurfaceL(DS.Staging(0).S(0).SurfaceL.GetUpperBound(0)).X
                            tempSurfaceLine.PT(0).Y = DS.Water(0, MyN).Z
                            tempSurfaceLine.PT(1).Y = tempSurfaceLine.PT(0).Y
                        Case 0
                            ' This case sizes PT to two points before filling it.
                            ReDim tempSurfaceLine.PT(1)
                            tempSurfaceLine.PT(0).X = DS.Staging(0).S(0).SurfaceR(0).X
                            tempSurfaceLine.PT(1).X = DS.Staging(0).S(0).SurfaceR(DS.Staging(0).S(0).SurfaceR.GetUpperBound(0)).X
                            tempSurfaceLine.PT(0).Y = DS.Water(0, MyN).Zexc
                            tempSurfaceLine.PT(1).Y = tempSurfaceLine.PT(0).Y
                        Case 1
                            ReDim tempSurfaceLine.PT(1)
                            ' With a right wall, the water level and extent come from staging
                            ' SEL_i, ending at that entry's right X limit.
                            If DS.UseRightWall Then
                                tempSurfaceLine.PT(0).X = DS.Staging(SEL_i).S(0).SurfaceR(0).X
                                tempSurfaceLine.PT(1).X = DS.Staging(SEL_i).S(0).GetRightXLimit
                                tempSurfaceLine.PT(0).Y = DS.Water(SEL_i, MyN).Zexc
                                tempSurfaceLine.PT(1).Y = tempSurfaceLine.PT(0).Y
                            Else
                                tempSurfaceLine.PT(0).X = DS.Staging(0).S(0).SurfaceR(0).X
                                tempSurfaceLine.PT(1).X = DS.Staging(0).S(0).SurfaceR(DS.Staging(0).S(0).SurfaceR.GetUpperBound(0)).X
                                tempSurfaceLine.PT(0).Y = DS.Water(0, MyN).Zexc
                                tempSurfaceLine.PT(1).Y = tempSurfaceLine.PT(0).Y
                            End If
                    End Select
                End If
        End Select


        Exit Sub

L0:
    End Sub

    ''' <summary>
    ''' Resets tempPrescribed to defaults at the cursor's X: direction 0, wall 0, type 0, value 0.
    ''' IsActive is sized to NST+1 entries and every flag is cleared; Preserve keeps nothing here
    ''' because every flag is overwritten.
    ''' </summary>
    Private Sub TempPrescribedLoad_Redim()

        Dim MyP As Project3D_Deep = Project3D
        Dim NST As Integer = MyP.DesignSections(nSectionCur).Staging(0).S.Count - 1
        Dim i As Integer

        tempPrescribed.iDIR = 0
        tempPrescribed.X = Xcur
        tempPrescribed.WallIndex = 0
        tempPrescribed.Type = 0

        ReDim Preserve tempPrescribed.IsActive(NST)
        For i = 0 To NST
            tempPrescribed.IsActive(i) = False
        Next

        tempPrescribed.VAL = 0

    End Sub

    ''' <summary>
    ''' Moves the prescribed load to the cursor and activates it only for stage MyN before drawing,
    ''' with direction 1 and value 0. TempPrescribedLoad_Redim must have sized IsActive past MyN.
    ''' </summary>
    Private Sub TempPrescribed_Draw(ByRef g As System.Drawing.Graphics, ByRef DS As DesignSection, ByRef MyN As Integer, MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCLLOAD As Double)
        tempPrescribed.X = Xcur
        tempPrescribed.Z = Zcur
        tempPrescribed.IsActive(MyN) = True
        tempPrescribed.VAL = 0
        tempPrescribed.iDIR = 1
        tempPrescribed.Draw_PrescribedLoad(g, MyN, MyG.ScaleX, MyG.ScaleY, Xo, Yo, DS.MyInfo, SCLLOAD, MyFontMedium)
    End Sub

    ''' <summary>
    ''' Public entry point so other code can trigger the form's full redraw.
    ''' </summary>
    Public Sub UpdateDrawing()
        DrawRoutines123()
    End Sub

    ''' <summary>
    ''' After results for stage iST of section nDES change, this clears its calculated flags, checks
    ''' limitations of linked sections, flags the general tree for rebuild and rechecks the stages.
    ''' An exception at any step silently skips the steps after it.
    ''' </summary>
    Private Sub ExamineResultConditionsAndItems(ByRef nDES As Integer, ByRef nW As Integer, ByRef iST As Integer, SenderText As String)

        Try
            Dim MyP As Project3D_Deep = Project3D
            ResetCalculated(MyP.DesignSections(nDES).Staging(0).S, iST, True)

            ' Check limitations and linked excavations
            CheckLinkedDS_Limitations(MyP.DesignSections, nDES, iST, nW, False, SenderText, True, False)
            UpdateGenTreeNow = True
            Recheck_Stages(MyP.DesignSections(nDES).ProjectInfo, MyP.DesignSections(nDES), Project3D)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Translates every control recursively, keyed by this form's name, then each item of the
    ''' classic context menus and the tool-strip menus, before passing the language to the remaining
    ''' menus.
    ''' </summary>
    Public Sub InitFormLocale()

        ' GUI translation
        RecursiveInitFormLocale(Me, Me.Name)

        ' Menus translations
        Dim mi As MenuItem
        For Each mi In ExcavationMenu.MenuItems
            InitMenuItem(mi, Me.Name)
        Next
        For Each mi In SupportMenu.MenuItems
            InitMenuItem(mi, Me.Name)
        Next
        For Each mi In WallMenu.MenuItems
            InitMenuItem(mi, Me.Name)
        Next
        For Each mi In BoringsMenu.MenuItems
            InitMenuItem(mi, Me.Name)
        Next
        For Each mi In SurchargeMenu.MenuItems
            InitMenuItem(mi, Me.Name)
        Next
        For Each mi In LineLoadMenu.MenuItems
            InitMenuItem(mi, Me.Name)
        Next

        For Each mi In CNTM_Right.MenuItems
            ' Separator items ("-") and unnamed items carry no key to translate, so they are
            ' skipped.
            If Not mi.Text = "-" And Not mi.Name = "" Then
                InitMenuItem(mi, Me.Name)
            End If
        Next
        For Each mi In FootingMenu.MenuItems
            InitMenuItem(mi, Me.Name)
        Next

        ' Toolstrip menu
        Dim tmi As ToolStripMenuItem
        For Each tmi In BuildingMenu.Items
            InitToolMenuItem(tmi, Me.Name)
        Next
        For Each tmi In CNTM_Stages.Items
            InitToolMenuItem(tmi, Me.Name)
        Next

        For Each mi In GeneralActMenu.MenuItems
            InitMenuItem(mi, Me.Name)
        Next

        PassLanguageToMenus()

    End Sub

End Class
End Namespace
