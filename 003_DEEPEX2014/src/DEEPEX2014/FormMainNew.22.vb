' Draws an on-screen preview of whatever object the active placement command in DeepCommandManager
' is about to add, using temporary objects held as fields of the class (TempLineLoad,
' tempSurcharge, tempSoilNail, tempSlope, tempWallElement and others). The method reads shared
' state set elsewhere: the cursor position Xcur/Zcur, the first picked point
' PointSelectX(1)/PointSelectY(1), and ClickIs. Command names are tested in a fixed order, and
' most branches end with Exit Sub once their preview is drawn. The fixity, wale beam, wale
' support, heel block and tunnel branches do not exit, so later checks still run after them.
' Surface-line drags and slip surfaces from an automatic search are drawn last.
Option Explicit On
Option Strict Off
Imports DEEPEX2014.MODgraphs

Namespace DEEPEX2014
Partial Public Class FormMainNew
  Inherits UserControl

#Region "Defs"
  ''' <summary>
  ''' MyN is passed on as the stage number, for example to GetObjectIndexFromStageNumber and
  ''' ActivateFullForStage. SCLLOAD scales point loads, surcharges, supports and moments.
  ''' SCLlineLOAD scales wall line loads, footings and prescribed items. Almost every drawing call
  ''' is wrapped in a Try whose Catch is empty or only resets a temporary object, so a failed
  ''' preview does not interrupt the paint.
  ''' </summary>
  Private Sub DrawTemporaryItems(ByRef g As Graphics, ByRef DS As DesignSection, ByRef MyN As Integer, MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCLLOAD As Double, ByRef SCLlineLOAD As Double, ByRef P3 As Project3D_Deep)

    ' A point load is previewed as a surface line load with a unit vertical component (Px 0, Pz 1)
    ' active at stage MyN. If drawing throws, TempLineLoad_Redim is called with True for the
    ' surface argument, matching IsSurface above.
    If DeepCommandManager.IsActive("PushAddPointLoad") Then
      Try
        TempLineLoad.IsSurface = True
        TempLineLoad.IsOnWall = False

        TempLineLoad.Px(MyN) = 0
        TempLineLoad.Pz(MyN) = 1.0

        TempLineLoad.IsActive(MyN) = True

        Call TempLineLoad_Draw(g, DS, MyN, MyG, Xo, Yo, SCLLOAD)

      Catch ex As Exception
        Call TempLineLoad_Redim(True, False)

      End Try

      Exit Sub
    End If

    ' A wall line load uses a unit horizontal component (Px 1, Pz 0) and the line-load scale. On
    ' failure it is reset with False for the surface argument, matching IsSurface here.
    If DeepCommandManager.IsActive("PushAddWallLineLoad") Then
      Try
        TempLineLoad.IsSurface = False
        TempLineLoad.IsOnWall = False

        TempLineLoad.Px(MyN) = 1
        TempLineLoad.Pz(MyN) = 0

        TempLineLoad.IsActive(MyN) = True

        Call TempLineLoad_Draw(g, DS, MyN, MyG, Xo, Yo, SCLlineLOAD)

      Catch ex As Exception
        Call TempLineLoad_Redim(False, False)

      End Try

      Exit Sub
    End If

    ' Surcharges, tiebacks and most support types only show a preview when ClickIs is 1, that is,
    ' after the first point has been picked and while the second is being chosen.
    If DeepCommandManager.IsActive("PushAddSurcharge") Then
      If ClickIs = 1 Then
        Try
          Call TempSurcharge_Draw(g, DS, MyN, MyG, Xo, Yo, SCLLOAD)

        Catch ex As Exception
        End Try
      End If
      Exit Sub
    End If

    ' Before drawing, the wall surcharge is flagged as on the wall and activated for stage MyN.
    If DeepCommandManager.IsActive("PushAddWallSurcharge") Then
      If ClickIs = 1 Then
        Try
          tempSurcharge.IsOnWall = True
          tempSurcharge.SetActive(MyN, True)
          Call TempSurcharge_Draw(g, DS, MyN, MyG, Xo, Yo, SCLLOAD)

        Catch ex As Exception
        End Try
      End If
      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddTieback") Then
      If ClickIs = 1 Then
        Try
          Call TempSupport_Draw(g, DS, MyN, MyG, Xo, Yo, SCLLOAD)

        Catch ex As Exception
        End Try
      End If

      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddSoilNail") Then
      If ClickIs = 1 Then
        Try
          ' The nail runs from the stored start X/Z to the cursor, and its plate connection is
          ' pinned to the start point. Because of this, the head stays fixed while the tail
          ' follows the mouse.
          tempSoilNail.X1 = tempSoilNail.X
          tempSoilNail.Z1 = tempSoilNail.Z

          tempSoilNail.X2 = Xcur
          tempSoilNail.Z2 = Zcur

          tempSoilNail.PlateConnectPosition.X = tempSoilNail.X
          tempSoilNail.PlateConnectPosition.Y = tempSoilNail.Z

          Call tempSoilNail.Draw(g, P3.Tiebacks(0), 0, Xo, Yo, MyG, DS.MyInfo, False, 0, False, 0, MyFontMedium, P3.BearingPlates)

        Catch ex As Exception
        End Try
      End If

      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddSoilNailGroup") Then
      If ClickIs = 1 Then
        Try
          ' The same spacing value is passed for both spacing arguments: 1.8 by default and 6 when
          ' the project uses US units. The group is rebuilt from the first picked point to the
          ' cursor on every repaint, and each generated nail is drawn.
          Dim SoilNailConnDist = 1.8
          If DS.ProjectInfo.UnitSystem = UnitSystemType.UNIT_SYSTEM_US Then SoilNailConnDist = 6

          Call SoilNail.GenerateNailGroup(DS, tempSoilsNails, MyN, PointSelectX(1), PointSelectY(1), Xcur, Zcur, SoilNailConnDist, SoilNailConnDist)

          Dim I As Integer

          For I = 0 To tempSoilsNails.Count - 1
            Call tempSoilsNails(I).Draw(g, P3.Tiebacks(0), 0, Xo, Yo, MyG, DS.MyInfo, False, 0, False, 0, MyFontMedium, P3.BearingPlates)
          Next

        Catch ex As Exception
        End Try
      End If

      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddSoilReinforcement") Then
      If ClickIs = 1 Then
        Try
          ' A single reinforcement is drawn the same way as a soil nail, from its stored start
          ' point to the cursor, but without setting a plate position.
          tempSoilR.X1 = tempSoilR.X
          tempSoilR.Z1 = tempSoilR.Z

          tempSoilR.X2 = Xcur
          tempSoilR.Z2 = Zcur

          Call tempSoilR.Draw(g, P3.Tiebacks(0), 0, Xo, Yo, MyG, DS.MyInfo, False, 0, False, 0, MyFontMedium, P3)

        Catch ex As Exception
        End Try
      End If

      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddSoilReinforcementOnWall") Then
      If ClickIs = 1 Then
        Try
          Call TempSupport_Draw(g, DS, MyN, MyG, Xo, Yo, SCLLOAD)

        Catch ex As Exception
        End Try
      End If

      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddSoilReinforcementGroup") Then
      If ClickIs = 1 Then
        Try
          ' The group spacing is 0.6, or 2 in US units. Both spacing arguments receive it, and the
          ' group is regenerated and redrawn on each repaint.
          Dim SoilReinfConnDist = 0.6
          If DS.ProjectInfo.UnitSystem = UnitSystemType.UNIT_SYSTEM_US Then SoilReinfConnDist = 2

          Call tempSoilR.GenerateSoilReinforcementGroup(DS, tempSoilRS, MyN, PointSelectX(1), PointSelectY(1), Xcur, Zcur, SoilReinfConnDist, SoilReinfConnDist, 0, -1, -1)

          Dim I As Integer

          For I = 0 To tempSoilRS.Count - 1
            Call tempSoilRS(I).Draw(g, P3.Tiebacks(0), 0, Xo, Yo, MyG, DS.MyInfo, False, 0, False, 0, MyFontMedium, P3)
          Next

        Catch ex As Exception
        End Try
      End If

      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddSupportElementTieback") Or DeepCommandManager.IsActive("PushAddSupportElementPile") Then
      If ClickIs = 1 Then
        Try
          Call TempSupport_Draw(g, DS, MyN, MyG, Xo, Yo, SCLLOAD)

        Catch ex As Exception
        End Try
      End If

      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddSupportElementPinColumn") Or DeepCommandManager.IsActive("PushAddSupportElementSlab") Then
      If ClickIs = 1 Then
        ' Pin columns and slab supports force TempSupport.Type to COLUMN before drawing. The other
        ' support branches draw TempSupport with whatever type it already carries.
        TempSupport.Type = SupportType.COLUMN
        Try
          Call TempSupport_Draw(g, DS, MyN, MyG, Xo, Yo, SCLLOAD)

        Catch ex As Exception
        End Try
      End If

      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddStrut") Then
      If ClickIs = 1 Then
        Try
          Call TempSupport_Draw(g, DS, MyN, MyG, Xo, Yo, SCLLOAD)

        Catch ex As Exception
        End Try
      End If

      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddSlab") Then
      If ClickIs = 1 Then
        Try
          Call TempSupport_Draw(g, DS, MyN, MyG, Xo, Yo, SCLLOAD)

        Catch ex As Exception
        End Try
      End If

      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddRaker") Or DeepCommandManager.IsActive("PushAddSupportRakerPile") Then
      If ClickIs = 1 Then
        Try
          Call TempSupport_Draw(g, DS, MyN, MyG, Xo, Yo, SCLLOAD)

        Catch ex As Exception
        End Try
      End If

      Exit Sub
    End If

    ' The fixity preview ignores ClickIs and has no Exit Sub, so the checks below it still run
    ' afterwards.
    If DeepCommandManager.IsActive("PushAddFixity") Then
      Try
        Call TempSupport_Draw(g, DS, MyN, MyG, Xo, Yo, SCLLOAD)

      Catch ex As Exception
      End Try
    End If

    If DeepCommandManager.IsActive("PushAddSpring") Then
      Try
        Call TempSupport_Draw(g, DS, MyN, MyG, Xo, Yo, SCLLOAD)

      Catch ex As Exception
      End Try

      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddFooting") Then
      Try
        ' This branch passes the Project3D field, not the P3 argument. If drawing fails, the
        ' temporary footing is reset with TempFooting_Redim.
        Call TempFootingLoad_Draw(g, DS, MyN, MyG, Xo, Yo, SCLlineLOAD, Project3D)

      Catch ex As Exception
        Call TempFooting_Redim()
      End Try

      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddPrescribed") Then
      Try
        ' If the prescribed item fails to draw, TempPrescribedLoad_Redim resets it.
        Call TempPrescribed_Draw(g, DS, MyN, MyG, Xo, Yo, SCLlineLOAD)

      Catch ex As Exception
        Call TempPrescribedLoad_Redim()
      End Try

      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddWaleBeam") Then
      Try
        ' ConvDX is the project's ConvDX converted to screen units through ScaleX. For example,
        ' ScaleX 10 and ConvDX 0.5 give 5. The wale beam follows the cursor, and this branch does
        ' not exit.
        Dim ConvDX As Double = MyG.ScaleX * P3.GeneralInfo.ConvDX

        tempWaleBeam.x = Xcur
        tempWaleBeam.z = Zcur
        tempWaleBeam.IsActive(0) = True
        Call tempWaleBeam.Draw(g, MyG, ConvDX, MyG.ScaleX, Xo, Zo, P3.WaleSections, DS, 0, False, False, False, P3.HydraulicWalers, P3.TimberWalerSections)

      Catch ex As Exception
      End Try
    End If

    If DeepCommandManager.IsActive("PushAddWaleSupport") Then
      Try
        Dim ConvDX As Double = MyG.ScaleX * P3.GeneralInfo.ConvDX

        ' Wale supports force TempSupport.Type to WALESUPPORT before drawing.
        TempSupport.Type = SupportType.WALESUPPORT
        Call TempSupport_Draw(g, DS, MyN, MyG, Xo, Yo, SCLLOAD)

      Catch ex As Exception
      End Try
    End If

    If DeepCommandManager.IsActive("PushAddHeelBlock") Then
      Try
        tempHeelBlock.IsActive(0) = True
        tempHeelBlock.X = Xcur
        tempHeelBlock.Z = Zcur
        ' ResetPoints is called after X and Z move to the cursor and before Draw, so the outline
        ' is drawn from the new position.
        tempHeelBlock.ResetPoints()
        Call tempHeelBlock.Draw(g, 0, Xo, Yo, MyG, DS.MyInfo, SCLLOAD, False, 0, False, 0, MyFontMedium, False, False, False)

      Catch ex As Exception
      End Try
    End If

    If DeepCommandManager.IsActive("PushAddMoment") Then
      Try
        tempMomentLoad.IsActive(0) = True
        tempMomentLoad.X = Xcur
        tempMomentLoad.Z = Zcur

        ' The moment preview has unit magnitude at the cursor. If drawing throws, tempMomentLoad
        ' is replaced by a new MomentLoad at Zcur on the stage 0 wall.
        tempMomentLoad.M(0) = 1.0
        Call tempMomentLoad.Draw(g, tempMomentLoad, 0, MyG.ScaleX, MyG.ScaleY, Xo, Yo, DS.MyInfo, SCLLOAD, MyFontMedium)

      Catch ex As Exception
        tempMomentLoad = New MomentLoad("New Moment Load", 0, 0, 0, Zcur, DS.Staging(0).MyWall, Project3D)
      End Try

      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddLeftWall") Or DeepCommandManager.IsActive("PushAddRightWall") Then
      Try
        If ClickIs = 1 Then
          tempWallElement.IsActive(0) = True
          tempWallElement.X = PointSelectX(1)

          ' Top takes the higher Z and Bottom the lower, so the length stays positive whichever
          ' way the user drags. For example, a first click at 0 and a cursor at -10 give Top 0,
          ' Bottom -10 and L 10.
          tempWallElement.Top = Math.Max(PointSelectY(1), Zcur)
          tempWallElement.Bottom = Math.Min(Zcur, PointSelectY(1))

          tempWallElement.L = tempWallElement.Top - tempWallElement.Bottom

          Call tempWallElement.Draw(g, 0, P3.WallSections, MyG, Xo, Yo, False, 0, MOD_DrawDeepEX2D.MyFontMedium, DS)
        End If

        ' This Exit Sub sits inside the Try, so the method ends whether or not ClickIs is 1. Only
        ' an exception lets control fall through to later checks.
        Exit Sub
      Catch ex As Exception
      End Try
    End If

    If DeepCommandManager.IsActive("PushDrawWallAtX") Then
      Try
        tempWallElement.IsActive(0) = True
        tempWallElement.X = Xcur
        ' The wall top follows the ground surface at the cursor X for the current stage, and the
        ' length is copied from the stage 0 wall. For example, a surface at 2.0 with a wall length
        ' of 15 gives a bottom of -13.
        tempWallElement.Top = Y_SurfaceGeneral(DS.StageCur, Xcur, DS, P3)
        tempWallElement.Bottom = tempWallElement.Top - DS.Staging(0).MyWall.L
        tempWallElement.L = tempWallElement.Top - tempWallElement.Bottom

        Call tempWallElement.Draw(g, 0, P3.WallSections, MyG, Xo, Yo, False, 0, MOD_DrawDeepEX2D.MyFontMedium, DS)

        Exit Sub
      Catch ex As Exception
      End Try
    End If

    If DeepCommandManager.IsActive("PushAddSlopeRect") Then
      Try
        If ClickIs = 1 Then
          tempSlope.Xc = PointSelectX(1)
          ' The horizontal limits are stored relative to the stage 0 wall X, and the vertical
          ' limits relative to that wall's top. The rotation is copied from DS.SlopeSR(0).
          tempSlope.xL = PointSelectX(1) - DS.Staging(0).MyWall.X
          tempSlope.xR = Xcur - DS.Staging(0).MyWall.X
          tempSlope.Rotation = DS.SlopeSR(0).Rotation

          tempSlope.Yc = PointSelectY(1)
          tempSlope.yT = PointSelectY(1) - DS.Staging(0).MyWall.Top
          tempSlope.yB = Zcur - DS.Staging(0).MyWall.Top

          Dim R As Double = Math.Sqrt((Xcur - PointSelectX(1)) ^ 2.0 + (Zcur - PointSelectY(1)) ^ 2.0)
          Dim A As Double = FindAnglefromX(Xcur, Zcur, PointSelectX(1), PointSelectY(1))

          A -= Math.PI / 60.0 - (tempSlope.Rotation * Math.PI / 180.0)

          R = Math.Sqrt((Xcur - PointSelectX(1)) ^ 2.0 + (Zcur - PointSelectY(1)) ^ 2.0)
          A = FindAnglefromX(Xcur, Zcur, PointSelectX(1), PointSelectY(1))
          ' The angle from FindAnglefromX is shifted by 1.5π minus the rotation in radians. With
          ' rotation 0, sin(A − 1.5π) equals cos A, so DXX becomes R·cos A and DZZ becomes R·sin
          ' A, both rounded to 3 decimals. For example, R 5 with A 0 gives DXX 5 and DZZ 0.
          A -= Math.PI * 1.5 - (tempSlope.Rotation * Math.PI / 180.0)

          tempSlope.DXX = Math.Round(R * Math.Sin(A), 3)
          tempSlope.DZZ = -Math.Round(R * Math.Cos(A), 3)
          tempSlope.UseBlockAnalysis = False
          tempSlope.CenterSearchMethod = CSMethod.ManualGrid

          tempSlope.UseUserSurface = False
          Call DrawSlopeGrid(g, tempSlope, MyG, DS.MyInfo, Xo, Yo, DS, 0, True, MyFontSmall, False, MyN)
        End If

        Exit Sub
      Catch ex As Exception
      End Try
    End If

    If DeepCommandManager.IsActive("PushAddSlopeAutoLeft") Then
      If ClickIs = 1 Then 'Select Lateral Limits
        ' The search limits run from the first picked X to the cursor X. They are not ordered, so
        ' dragging leftward gives a minimum larger than the maximum.
        tempSlope.AUTO_XLmin = PointSelectX(1)
        tempSlope.AUTO_XLmax = Xcur
        Call DrawSlopeAutoLeftSearchXlimits(g, Xo, Yo, MyG, MyN, tempSlope, DS, P3)
      End If

      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddSlopeAutoRight") Then
      If ClickIs = 1 Then 'Select Lateral Limits
        ' The right-side search limits use the same pairing as the left side: the first picked X
        ' becomes the minimum and the cursor X the maximum.
        tempSlope.AUTO_XRmin = PointSelectX(1)
        tempSlope.AUTO_XRmax = Xcur
        Call DrawSlopeAutoRightSearchXlimits(g, Xo, Yo, MyG, MyN, tempSlope, DS, P3)
      End If

      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddSlopeCenter") Then
      ' The slope centre preview needs no click and follows the cursor, using the ManualAccurate
      ' search method.
      tempSlope.CenterSearchMethod = CSMethod.ManualAccurate

      tempSlope.Xc = Xcur
      tempSlope.Yc = Zcur

      Call DrawSlopeGrid(g, tempSlope, MyG, DS.MyInfo, Xo, Yo, DS, 0, True, MyFontSmall, False, MyN)

      Exit Sub
    End If

    If DeepCommandManager.IsActive("PushAddSlopeRadius") Then
      Try
        If ClickIs = 1 Then
          ' After the first click, the end of the radius range follows the cursor.
          tempSlope.RPfinish.X = Xcur
          tempSlope.RPfinish.Y = Zcur
          Call DrawSlopeCircleRegion(g, tempSlope, MyN, MyG, DS.MyInfo, Xo, Yo, DS, 0, MyFontSmall, True)
        End If

        Exit Sub
      Catch ex As Exception
      End Try
    End If

    If DeepCommandManager.IsActive("PushAddSlopeBlock") Then
      Try
        If ClickIs = 1 Then
          ' After the first click, the second block point follows the cursor.
          tempSlope.BL_PT2.X = Xcur
          tempSlope.BL_PT2.Y = Zcur
          Call DrawSlopeBlockRegion(g, tempSlope, MyN, MyG, DS.MyInfo, Xo, Yo, DS, 0, MyFontSmall, True)
        End If

        Exit Sub
      Catch ex As Exception
      End Try
    End If

    If DeepCommandManager.IsActive("PushAddSlopeRadiusSingle") Then
      Try
        If ClickIs = 0 Then
          ' The slope settings for stage MyN come from the stage assumptions. A negative index
          ' means there are none, and DS.SlopeSR(0) is used instead.
          Dim I = SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(DS.SlopeStageAssumptions, MyN)
          If I < 0 Then
            tempSlope = DS.SlopeSR(0)
          Else
            tempSlope = DS.SlopeStageAssumptions(I).SlopeSR
          End If

          tempSlope.UseSingleRadius = True
          tempSlope.UseBlockAnalysis = False
          tempSlope.UseRadiiPoints = False
          tempSlope.UseUserSurface = False
          tempSlope.UseExactRadius = False

          ' DeltaX and DeltaY start at the stored centre and go through SlopeCenterAdjustCenter
          ' before the radius is measured from them. For example, a centre at (0, 10) and a cursor
          ' at (3, 6) give rSingle 5.
          Dim DeltaX = tempSlope.Xc, DeltaY = tempSlope.Yc
          SlopeCenterAdjustCenter(tempSlope.CenterSearchMethod, DS, MyN, tempSlope, DeltaX, DeltaY)

          tempSlope.rSingle = Math.Sqrt((Xcur - DeltaX) ^ 2.0 + (Zcur - DeltaY) ^ 2.0)

          Call tempSlopeSurface.GenerateSlidingSurface(MyN, -1, DS, tempSlope, DeltaX, DeltaY, tempSlope.rSingle, 0, False, Project3D)

          Call tempSlopeSurface.Draw_SlipSurface(g, tempSlopeSurface, MyG, Xo, Yo)
        End If

        Exit Sub
      Catch ex As Exception
      End Try
    End If

    If DeepCommandManager.IsActive("PushAddTunnel") Then
      Try
        ' Before the first click, the tunnel follows the cursor. Its regions are regenerated each
        ' repaint and fully activated for stage MyN, then its pressures are drawn in red.
        If ClickIs = 0 Then
          tempTunnel.x = Xcur
          tempTunnel.z = Zcur

          Call tempTunnel.GenerateRegions(tempTunnelSec, P3.GeneralInfo, P3.Linings)

          Call tempTunnel.ActivateFullForStage(MyN)
          Call tempTunnel.Draw(MyN, g, MyG, Xo, Yo, tempTunnelSec, P3.Soils, P3, -1, -1, -1)
          Call tempTunnel.DrawPressures(MyN, g, MyG, Xo, Zo, tempTunnelSec, SCLLOAD, Color.Red, False, 0, MyFontMedium)
        End If

      Catch ex As Exception
      End Try
    End If

    Try
      If DeepCommandManager.IsActive("PushDrawStoneColumn") And ClickIs > 0 Then
        tempStoneColumn.x = PointSelectX(1)
        tempStoneColumn.z = PointSelectY(1)
        ' The column hangs from the first picked point, and its length is the picked Z minus the
        ' cursor Z. For example, 0 and -8 give L 8. Only zone 0 is reset and activated before the
        ' zone points are rebuilt.
        tempStoneColumn.L = PointSelectY(1) - Zcur

        tempStoneColumn.MyZone.ResetActive(0)

        tempStoneColumn.MyZone.SetActive(True, 0, 0)

        Call tempStoneColumn.ResetZonePoints()

        Call MOD_DrawDeepEX2D.DrawDeepEX2D.DrawStoneColumn(g, 0, myLocalXY, Xo, Zo, tempStoneColumn, DS, P3)

        Exit Sub
      End If

    Catch ex As Exception
    End Try

    Try
      If DeepCommandManager.IsActive("PushDrawStoneColumnGroup") And ClickIs > 0 Then
        Dim X1 = Math.Min(PointSelectX(1), Xcur)
        Dim X2 = Math.Max(PointSelectX(1), Xcur)

        ' Columns are placed from the smaller X to the larger X at steps of SpaceTyp. For example,
        ' X1 0, X2 5 and SpaceTyp 2 place columns at 0, 2 and 4. Each one reuses tempStoneColumn
        ' and is drawn before the next position overwrites it.
        For X As Double = X1 To X2 Step SpaceTyp
          tempStoneColumn.x = X
          tempStoneColumn.z = PointSelectY(1)
          tempStoneColumn.L = PointSelectY(1) - Zcur

          tempStoneColumn.MyZone.ResetActive(0)

          tempStoneColumn.MyZone.SetActive(True, 0, 0)

          Call tempStoneColumn.ResetZonePoints()

          Call MOD_DrawDeepEX2D.DrawDeepEX2D.DrawStoneColumn(g, 0, myLocalXY, Xo, Zo, tempStoneColumn, DS, P3)
        Next

        Exit Sub
      End If

    Catch ex As Exception
    End Try

    If Object_Dragging Then
      ' While a surface line is being dragged, the three selection codes starting at
      ' SEL_ITEM_LEFTSURFACE draw it as a gray dash-dot line, and code 7 draws it in dark cyan.
      ' Each pen is disposed right after use.
      Select Case SEL_T
        Case SEL_ITEM_LEFTSURFACE To SEL_ITEM_LEFTSURFACE + 2
          Dim MyPenLine As New Pen(Brushes.Gray) With {
            .Width = 1,
            .DashStyle = Drawing2D.DashStyle.DashDot
          }
          Call tempSurfaceLine.Draw(g, Xo, Yo, MyG, MyPenLine)
          MyPenLine.Dispose()

        Case 7
          Dim MyPenLine As New Pen(Brushes.DarkCyan) With {
            .Width = 1,
            .DashStyle = Drawing2D.DashStyle.DashDot
          }

          Call tempSurfaceLine.Draw(g, Xo, Yo, MyG, MyPenLine)
          MyPenLine.Dispose()

      End Select
    End If

    'TEST DRAWING THE SLOPE
    If DrawDuringAutoSearch Then
      Try
        Call tempSlopeSurface.Draw_SlipSurface(g, tempSlopeSurface, MyG, Xo, Yo)

      Catch ex As Exception
      End Try
    End If

    If DrawDuringAutoSearch Then
      Try
        tempSlopeSurface.Draw_SlipSurface(g, tempSlopeSurface, MyG, Xo, Yo)
      Catch ex As Exception
      End Try

      Try
        ' Each surface from the automatic search is drawn only when its slices array has an upper
        ' bound above 0 and its last slice is set. Each draw has its own Try, so one bad surface
        ' does not stop the rest of the list.
        If tempSlopeSurfaceList.Count > 0 Then
          For Each SS In tempSlopeSurfaceList
            If SS IsNot Nothing Then
              If SS.Slices IsNot Nothing Then
                If SS.Slices.GetUpperBound(0) > 0 Then
                  Dim J = SS.Slices.GetUpperBound(0)
                  If Not SS.Slices(J) Is Nothing Then
                    Try
                      SS.Draw_SlipSurface(g, SS, MyG, Xo, Yo)
                    Catch ex As Exception
                    End Try
                  End If
                End If
              End If
            End If
          Next

        End If
      Catch ex As Exception
      End Try
    End If
  End Sub
#End Region

End Class
End Namespace
