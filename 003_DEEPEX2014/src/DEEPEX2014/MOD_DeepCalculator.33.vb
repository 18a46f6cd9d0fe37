' Fills per-node pressure values on one side of a wall for the stage column MyN. Each node carries
' an I-end value (SpLI/SpRI) and a J-end value (SpLJ/SpRJ), so a pressure can jump inside an
' element. Drive_Custom interpolates a user point table. Drive_FluidPressures builds fluid
' pressure from the surface down, either from surface depth or by accumulating node to node.
' Drive_UserDefinedSlopeMethod builds a sloped envelope and hands it to
' CustomPressure_ApplyToWall, and Drive_Zero_BelowSubgrade clears values below the excavation
' node. The side tests differ between methods (-1, +1, or <=0), so callers must pass the value
' each method expects.
Imports System.Runtime.CompilerServices
Imports DEEPEX2014.ModMain
Imports netDxf.Tables

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
   


   ''' <summary>
   ''' Clears both ends at every node from the excavation index iExc(MyN) to the bottom node Nd. It
   ''' then puts back the I-end value at the excavation node, so only the pressure exactly at
   ''' subgrade survives. DR_Side = -1 selects the left arrays, and any other value selects the
   ''' right.
   ''' </summary>
   Public Sub Drive_Zero_BelowSubgrade(ByVal MyN As Int32, ByVal DR_Side As Int32, ByRef MyW As WallResults)
      Dim i As Int32
      Dim ActiveAt_Subgrade As Double
      If DR_Side = -1 Then
         ' Saved before the loop because the loop also zeroes this node.
         ActiveAt_Subgrade = MyW.SpLI(MyW.RES.iExc(MyN)).R(MyN)
         For i = MyW.RES.iExc(MyN) To MyW.Nd
            MyW.SpLI(i).R(MyN) = 0
            MyW.SpLJ(i).R(MyN) = 0
         Next
         MyW.SpLI(MyW.RES.iExc(MyN)).R(MyN) = ActiveAt_Subgrade
         MyW.SpLJ(MyW.Nd).R(MyN) = 0
      Else
         ActiveAt_Subgrade = MyW.SpRI(MyW.RES.iExc(MyN)).R(MyN)
         For i = MyW.RES.iExc(MyN) To MyW.Nd
            MyW.SpRI(i).R(MyN) = 0
            MyW.SpRJ(i).R(MyN) = 0
         Next
         MyW.SpRI(MyW.RES.iExc(MyN)).R(MyN) = ActiveAt_Subgrade
         ' The loop already zeroed this value, so this line leaves the result unchanged.
         MyW.SpRJ(MyW.Nd).R(MyN) = 0
      End If

   End Sub
   ''' <summary>
   ''' Turns the user table DR_PRESS (elevations Y, pressures P) into node pressures. It then
   ''' overwrites the whole left (DR_Side = -1) or right (+1) column, including nodes outside the
   ''' table, which are written as zero. Any other DR_Side writes nothing.
   ''' </summary>
   Public Sub Drive_Custom(ByRef MyN As Int32, ByRef DR_Side As Int32, ByRef MyW As WallResults, ByRef ST As Stage)
      Dim i As Int32
      Dim iUserLast As Int32         'The last index of user defined array
      Dim iUser As Int32             'The index for current data point entry
      Dim iP As Double
      Dim dP, P As Double
      ' New arrays start at zero, so any node no table segment reaches gets zero pressure.
      Dim Pall() = New Double(MyW.Nd) {}
      Dim PallJ() = New Double(MyW.Nd) {}

      ' An empty table has upper bound -1 and matches neither branch, so every node receives zero.
      iUserLast = ST.DR_PRESS.Y.GetUpperBound(0)
      If iUserLast > 0 Then         ''more than one point in the user defined data
         For iUser = 0 To iUserLast - 1    'cycle though the index for two sets of points

            ' Only descending pairs are interpolated. An ascending pair matches neither this test
            ' nor the equal-elevation test, so it is skipped.
            If ST.DR_PRESS.Y(iUser + 1) < ST.DR_PRESS.Y(iUser) Then     'sorted from highest to lowest, regardless of sign
               'first point on the data is highest elevation
               'interpolate for values
               Try
                  ' The slope is per unit of elevation. For example, Y=10, P=0 followed by Y=0,
                  ' P=50 gives iP = 50 / -10 = -5.
                  iP = (ST.DR_PRESS.P(iUser + 1) - ST.DR_PRESS.P(iUser)) / (ST.DR_PRESS.Y(iUser + 1) - ST.DR_PRESS.Y(iUser))
               Catch ex As Exception
               End Try

               For i = 0 To MyW.Nd()
                  If MyW.RES.EL(i) <= ST.DR_PRESS.Y(iUser) And MyW.RES.EL(i) >= ST.DR_PRESS.Y(iUser + 1) Then
                     ' dP is negative below the upper point. Continuing the example, a node at EL
                     ' 4 gets dP = -6 and P = 0 + (-5)(-6) = 30.
                     dP = (MyW.RES.EL(i) - ST.DR_PRESS.Y(iUser))
                     P = ST.DR_PRESS.P(iUser) + iP * dP
                     Pall(i) = P
                     PallJ(i) = P
                  End If
                  ' This early exit assumes node elevations fall as the index rises, so no later
                  ' node can lie inside this pair.
                  If MyW.RES.EL(i) < ST.DR_PRESS.Y(iUser + 1) Then Exit For
               Next i
            ElseIf ST.DR_PRESS.Y(iUser) = ST.DR_PRESS.Y(iUser + 1) Then
               For i = 0 To MyW.Nd() - 1
                  If (ST.DR_PRESS.Y(iUser) <= MyW.RES.EL(i) And ST.DR_PRESS.Y(iUser) > MyW.RES.EL(i + 1)) Then
                     Pall(i) = ST.DR_PRESS.P(iUser)
                     PallJ(i) = ST.DR_PRESS.P(iUser + 1)
                  End If
               Next i
            End If
         Next iUser
      ElseIf iUserLast = 0 Then     'no slope, constant pressure specified
         ' With a single point, every node below its elevation gets that constant pressure, and
         ' nodes above it stay zero.
         P = ST.DR_PRESS.P(0)
         For i = 0 To MyW.Nd                                     'for all pressures below wall bottom
            If MyW.RES.EL(i) < ST.DR_PRESS.Y(0) Then Pall(i) = P : PallJ(i) = P
            If MyW.RES.EL(i) = ST.DR_PRESS.Y(0) Then Pall(i) = 0 : PallJ(i) = P  'Use zero at surface elevation to speed convergence of SuPy
         Next i
      End If

      ' The J end of the bottom node is always zero, whichever branch filled the arrays.
      PallJ(MyW.Nd()) = 0

      If DR_Side = -1 Then
         'load the active side
         For i = 0 To MyW.Nd()
            MyW.SpLI(i).R(MyN) = Pall(i)
            MyW.SpLJ(i).R(MyN) = PallJ(i)
         Next i


      ElseIf DR_Side = +1 Then
         For i = 0 To MyW.Nd()
            MyW.SpRI(i).R(MyN) = Pall(i)
            MyW.SpRJ(i).R(MyN) = PallJ(i)
         Next i


      End If
   End Sub

   Public Sub Drive_FluidPressures(ByRef MyN As Int32, ByRef MyW As WallResults, ByRef Dr_Side As Int32, ByRef ST As Stage)

      Dim iAtWater As Int32
      Dim WL As Double, WR As Double, SL As Double, SR As Double
      Dim i As Int32
      Dim DH As Double, Huw As Double
      Dim d As Double, dP As Double, Puw As Double
      Dim GammaB As Double
      Dim DHw As Double
      'one set of active or passive pressures

      '********************************Drive fluid
      Call ST.GetLeftRightWaterElev(WL, WR, MyW.RES.x)
      ' Water elevations on both sides are read at the wall's x position, and both modes use them.
      ' Any Drive_FluidPressureMode other than 0 or 1 writes nothing.
      i = 0
      Select Case ST.Drive_FluidPressureMode
         Case 0 'Horizontal methodology
            ' Dr_Side zero or negative loads the left arrays, and positive loads the right.
            If Dr_Side <= 0 Then
               SL = ST.GetSurfaceELleft()
               iAtWater = Find_iAtEL(MyW.RES.EL, SL)
               ' If the surface is not above the bottom node, Exit Select leaves every node
               ' untouched. Otherwise, nodes above the surface index keep whatever they held
               ' before.
               If SL > MyW.RES.EL(MyW.GetNd()) Then
                  iAtWater = Math.Max(iAtWater, 0)
               Else
                  Exit Select
               End If
               iAtWater = Math.Max(iAtWater, 0)
               ' The node at the surface starts at zero pressure on both ends.
               MyW.SpLI(iAtWater).R(MyN) = 0
               MyW.SpLJ(iAtWater).R(MyN) = 0

               ' DH is the depth of fluid above the water table, and is zero when the water is at
               ' or above the surface.
               DH = Math.Max(SL - WL, 0)

               For i = iAtWater + 1 To MyW.GetNd
                  If MyW.RES.EL(i) < WL Then
                     ' Below water, the pressure is the full above-water column plus the submerged
                     ' depth times the below-water rate. For example, SL=10, WL=6, rates 0.03 and
                     ' 0.06, and EL=2 give 4(0.03) + 4(0.06) = 0.36.
                     MyW.SpLI(i).R(MyN) = DH * ST.mDriveFluid_AboveGWT + ((Math.Min(WL, SL) - MyW.RES.EL(i)) * ST.mDriveFluid_GWT)
                  Else
                     MyW.SpLI(i).R(MyN) = ST.mDriveFluid_AboveGWT * (SL - MyW.RES.EL(i))
                  End If
                  MyW.SpLJ(i).R(MyN) = MyW.SpLI(i).R(MyN)
               Next
               ' The J end is zeroed at the bottom node only in this horizontal mode.
               MyW.SpLJ(MyW.GetNd()).R(MyN) = 0
            Else
               SR = ST.GetSurfaceELright()
               iAtWater = Find_iAtEL(MyW.RES.EL, SR)
               If SR > MyW.RES.EL(MyW.GetNd()) Then iAtWater = Math.Max(iAtWater, 0) Else Exit Select 'error
               MyW.SpRI(iAtWater).R(MyN) = 0
               MyW.SpRJ(iAtWater).R(MyN) = 0

               DH = Math.Max(SR - WR, 0)
               For i = iAtWater + 1 To MyW.GetNd
                  If MyW.RES.EL(i) < WR Then
                     MyW.SpRI(i).R(MyN) = DH * ST.mDriveFluid_AboveGWT + ((Math.Min(WR, SR) - MyW.RES.EL(i)) * ST.mDriveFluid_GWT)
                  Else
                     MyW.SpRI(i).R(MyN) = (ST.mDriveFluid_AboveGWT * (SR - MyW.RES.EL(i)))
                  End If
                  MyW.SpRJ(i).R(MyN) = MyW.SpRI(i).R(MyN)
               Next
               MyW.SpRJ(MyW.GetNd()).R(MyN) = 0
            End If
         ' The vertical mode accumulates pressure node by node rather than from total depth. Each
         ' node therefore depends on the node above, and the surface node must be zeroed first.
         Case 1  'Vertical Method
            If Dr_Side <= 0 Then
               SL = ST.GetSurfaceELleft
               iAtWater = Find_iAtEL(MyW.RES.EL, SL)
               If SL > MyW.RES.EL(MyW.GetNd()) Then
                  iAtWater = Math.Max(iAtWater, 0)
               Else
                  Exit Select
               End If
               iAtWater = Math.Max(iAtWater, 0)
               MyW.SpLI(iAtWater).R(MyN) = 0
               MyW.SpLJ(iAtWater).R(MyN) = 0
               For i = iAtWater + 1 To MyW.GetNd
                  DHw = MyW.RES.EL(i - 1) - MyW.RES.EL(i)
                  Puw = ST.mDriveFluid_AboveGWT
                  ' The rate is chosen by the upper node of each interval. An interval that starts
                  ' exactly at the water elevation still uses the above-water rate.
                  If MyW.RES.EL(i - 1) < WL Then Puw = ST.mDriveFluid_GWT
                  ' WpresL is subtracted at each step, and the running total is clamped at zero.
                  ' Once the total is clamped, the accumulation restarts from zero.
                  MyW.SpLI(i).R(MyN) = Math.Max(MyW.SpLI(i - 1).R(MyN) + (Puw * DHw) - MyW.WpresL(i, MyN), 0.0)
                  MyW.SpLJ(i).R(MyN) = MyW.SpLI(i).R(MyN)
               Next i
            Else
               SR = ST.GetSurfaceELright
               iAtWater = Find_iAtEL(MyW.RES.EL, SR)
               If SR > MyW.RES.EL(MyW.GetNd()) Then
                  iAtWater = Math.Max(iAtWater, 0)
               Else
                  Exit Select
               End If
               MyW.SpRI(iAtWater).R(MyN) = 0
               MyW.SpRJ(iAtWater).R(MyN) = 0
               For i = iAtWater + 1 To MyW.GetNd
                  DHw = MyW.RES.EL(i - 1) - MyW.RES.EL(i)
                  Puw = ST.mDriveFluid_AboveGWT
                  If MyW.RES.EL(i - 1) < WR Then Puw = ST.mDriveFluid_GWT
                  MyW.SpRI(i).R(MyN) = Math.Max(MyW.SpRI(i - 1).R(MyN) + (Puw * DHw) - MyW.WpresR(i, MyN), 0.0)
                  MyW.SpRJ(i).R(MyN) = MyW.SpRI(i).R(MyN)
               Next i
            End If
      End Select

   End Sub

   ''' <summary>
   ''' Builds a two- or three-point pressure envelope from this side's surface at the wall down to
   ''' the bottom node. It writes a calculation record when OptRecordXML is set, then passes the
   ''' envelope to CustomPressure_ApplyToWall starting at the excavation node.
   ''' </summary>
   Public Sub Drive_UserDefinedSlopeMethod(ByRef MyN As Int32, ByRef DR_Side As Int32, ByRef MyW As WallResults, ByRef ST As Stage, ByRef DS As DesignSection, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result)

      Dim SurfaceEL_atWall As Double          'ground surface elevation on the soil or fill side of the wall
      Dim GWT_atWall As Double                'water elevation                            
      Dim DH As Double
      Dim Active_atwall As Double
      Dim Elev_AtSurface As Double

      ' Dr_Side zero or negative reads the first point of SurfaceR, and any other value reads the
      ' last point of SurfaceL. Y gives the elevation, and X is the position passed to Water_EL.
      If DR_Side <= 0 Then
         SurfaceEL_atWall = ST.SurfaceR(0).Y
         Elev_AtSurface = ST.SurfaceR(0).X
      Else
         SurfaceEL_atWall = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
         Elev_AtSurface = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X
      End If

      Active_atwall = SurfaceEL_atWall
      ' Nothing is applied when the surface at the wall is at or below WallBottomActive.
      If Active_atwall <= ST.WallBottomActive Then
         Exit Sub
      End If

      GWT_atWall = MODwater.Water_EL(MyN, Elev_AtSurface, DS, , DS.Staging(0).S(MyN))

      Dim ThreeSlopeEnvelope As CustomPressureEnvelope

      Dim Active_at_Exc, Active_DistanceBelowWall As Double

      Dim iStartActive As Int32
      Dim Active_DepthBelowExc As Double
      Dim nWall As Int32

      Dim UserPassivePressure() As Double
      Dim UserPassivePressureJ() As Double


      ' nWall is the bottom node index, and EL(nWall) is the envelope's lowest elevation.
      nWall = MyW.RES.EL.GetUpperBound(0)

      'User Active Pressure Factor defines the pressure at the start of the active slope below excavation
      'Active Pressure at start depends on the users selection of depth or pressure.

      ReDim UserPassivePressure(nWall)
      ReDim UserPassivePressureJ(nWall)

      ' The envelope's starting pressure at the surface elevation.
      Active_DepthBelowExc = ST.Drive_ActiveSlopeSettingsBelowGrade.PressureStart
      If OptRecordXML Then
         MyXML.Add_SimpleText("Calculate active side pressures below excavation with user defined passive slope method.")
         If ST.Drive_ActiveSlopeSettingsBelowGrade.UseH = False Then
            MyXML.Add_SimpleEqual("P", "ao", Math.Round(ST.Drive_ActiveSlopeSettingsBelowGrade.PressureStart, 4), DS.ProjectInfo.UnitS & " assumed starting passive pressure at")
         Else
            ' DH is the difference between the higher of the two surface elevations at the wall
            ' and this side's surface, floored at zero.
            DH = Math.Max(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y) - SurfaceEL_atWall
            DH = Math.Max(DH, 0)
            Active_DepthBelowExc = ST.Drive_ActiveSlopeSettingsBelowGrade.mH * DH
            MyXML.Add_TwoParameterMultiply("P", "ao", "m", "", "H", "exc", Math.Round(Active_DepthBelowExc, 4) & DS.ProjectInfo.UnitS, " ", Math.Round(ST.Drive_ActiveSlopeSettingsBelowGrade.mH, 4), Math.Round(DH, 3))
            MyXML.Add_SimpleEqual("P", "ao", Math.Round(ST.Drive_ActiveSlopeSettingsBelowGrade.PressureStart, 4), DS.ProjectInfo.UnitS & " assumed starting passive pressure at")
         End If
         MyXML.Add_OneParameterMergeTwoParameterFraction("Active slope above water m", "a1", Math.Round(ST.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope, 3), "", "", DS.ProjectInfo.UnitF, "", DS.ProjectInfo.UnitL & "3", "", " ", " ")
         MyXML.Add_OneParameterMergeTwoParameterFraction("Active slope below water m", "a2", Math.Round(ST.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT, 3), "", "", DS.ProjectInfo.UnitF, "", DS.ProjectInfo.UnitL & "3", "", " ", " ")

         MyXML.Add_SimpleEqual("EL", "exc", Math.Round(SurfaceEL_atWall, 3) & DS.ProjectInfo.UnitL, " excavation elevation.")
         MyXML.Add_TwoParameterSubtract("EL", "o", "EL", "exc", "D", "o", Math.Round(Active_atwall, 3) & DS.ProjectInfo.UnitL, " elevation for starting passive pressure.")
         MyXML.Add_SimpleEqual("EL", "water", Math.Round(GWT_atWall, 3) & DS.ProjectInfo.UnitL, " water table elevation.")
      End If

      ' When water lies strictly between the bottom and the top, the slope changes at the water
      ' elevation. For example, top 10, water 6, bottom 0, start 1, slopes 2 and 1 give P = 1,
      ' then 1 + 4(2) = 9, then 9 + 6(1) = 15.
      If GWT_atWall > MyW.RES.EL(nWall) And GWT_atWall < Active_atwall Then     'There are two slopes, first from top to water, second from water to bottom
         ThreeSlopeEnvelope.Y = New Double(2) {} : ThreeSlopeEnvelope.P = New Double(2) {}

         ThreeSlopeEnvelope.Y(0) = Active_atwall
         ThreeSlopeEnvelope.P(0) = Active_DepthBelowExc

         ThreeSlopeEnvelope.Y(1) = GWT_atWall
         ThreeSlopeEnvelope.P(1) = ThreeSlopeEnvelope.P(0) + (Active_atwall - GWT_atWall) * ST.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope

         ThreeSlopeEnvelope.Y(2) = MyW.RES.EL(nWall)
         ThreeSlopeEnvelope.P(2) = ThreeSlopeEnvelope.P(1) + (GWT_atWall - MyW.RES.EL(nWall)) * ST.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT
         If OptRecordXML = True Then
            MyXML.Add_SimpleText("Water table is between starting passive pressure elevation and wall bottom.")

            MyXML.Add_TwoParameterSubtract("d", "1", "EL", "o", "EL", "water", Math.Round(Active_atwall - GWT_atWall, 3), DS.ProjectInfo.UnitL)
            MyXML.Add_ThreeParameterMerge("P", "aw.El(" & Math.Round(GWT_atWall, 3) & ")", "P", "ao", "", "+", "", "d", "1", "", "", "m", "a1", "", "", Math.Round(ThreeSlopeEnvelope.P(1), 4), DS.ProjectInfo.UnitS & ", active pressure at water El.")

            MyXML.Add_SimpleEqual("EL", "bottom", Math.Round(MyW.RES.EL(nWall), 3), DS.ProjectInfo.UnitL)
            MyXML.Add_TwoParameterSubtract("d", "2", "EL", "water", "EL", "bottom", Math.Round(GWT_atWall - MyW.RES.EL(nWall), 3), DS.ProjectInfo.UnitL)
            MyXML.Add_ThreeParameterMerge("P", "aw.El(" & Math.Round(MyW.RES.EL(nWall), 3) & ")", "P", "w.El(" & Math.Round(GWT_atWall, 3) & ")", "", "+", "", "d", "2", "", "", "m", "a2", "", "", Math.Round(ThreeSlopeEnvelope.P(2), 4), DS.ProjectInfo.UnitS & ", active pressure at bottom El.")
         End If

      ElseIf GWT_atWall >= Active_atwall Then   'water is above active_atwall
         ' When water is at or above the top, the whole depth uses the below-water slope.
         ThreeSlopeEnvelope.Y = New Double(1) {} : ThreeSlopeEnvelope.P = New Double(1) {}
         ThreeSlopeEnvelope.Y(0) = Active_atwall
         ThreeSlopeEnvelope.P(0) = Active_DepthBelowExc
         ThreeSlopeEnvelope.Y(1) = MyW.RES.EL(nWall)
         ThreeSlopeEnvelope.P(1) = ThreeSlopeEnvelope.P(0) + (Active_atwall - MyW.RES.EL(nWall)) * ST.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT
         If OptRecordXML = True Then
            MyXML.Add_SimpleText("Water table is at or above starting active pressure elevation.")
            MyXML.Add_SimpleEqual("EL", "bottom", Math.Round(MyW.RES.EL(nWall), 3), DS.ProjectInfo.UnitL)
            MyXML.Add_TwoParameterSubtract("d", "2", "EL", "o", "EL", "bottom", Math.Round(Active_atwall - MyW.RES.EL(nWall), 3), DS.ProjectInfo.UnitL)
            MyXML.Add_ThreeParameterMerge("P", "aw.El(" & Math.Round(MyW.RES.EL(nWall), 3) & ")", "P", "ao", "", "+", "", "d", "2", "", "", "m", "a2", "", "", Math.Round(ThreeSlopeEnvelope.P(1), 4), DS.ProjectInfo.UnitS & ", active pressure at bottom El.")
         End If

      Else     'water is below bottom
         ' This branch also catches water exactly at the bottom elevation, where the whole depth
         ' uses the above-water slope.
         ThreeSlopeEnvelope.Y = New Double(1) {} : ThreeSlopeEnvelope.P = New Double(1) {}


         ThreeSlopeEnvelope.Y(0) = Active_atwall
         ThreeSlopeEnvelope.P(0) = Active_DepthBelowExc
         ThreeSlopeEnvelope.Y(1) = MyW.RES.EL(nWall)
         ThreeSlopeEnvelope.P(1) = ThreeSlopeEnvelope.P(0) + (Active_atwall - MyW.RES.EL(nWall)) * ST.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope
         If OptRecordXML = True Then
            MyXML.Add_SimpleText("Water table is at or below bottom elevation.")
            MyXML.Add_SimpleEqual("EL", "bottom", Math.Round(MyW.RES.EL(nWall), 3), DS.ProjectInfo.UnitL)

            MyXML.Add_TwoParameterSubtract("d", "1", "EL", "o", "EL", "bottom", Math.Round(Active_atwall - MyW.RES.EL(nWall), 3), DS.ProjectInfo.UnitL)
            MyXML.Add_ThreeParameterMerge("P", "aw.El(" & Math.Round(GWT_atWall, 3) & ")", "P", "ao", "", "+", "", "d", "1", "", "", "m", "1", "", "", Math.Round(ThreeSlopeEnvelope.P(1), 4), DS.ProjectInfo.UnitS & ", active pressure at bottom El.")
         End If

      End If
      ' Application starts at the excavation node, clamped to 0 in case iExc is negative.
      iStartActive = MyW.RES.iExc(MyN)

      iStartActive = Math.Max(iStartActive, 0)

      CustomPressure_ApplyToWall(MyN, DR_Side, MyW, ThreeSlopeEnvelope, iStartActive)

   End Sub


End Module
End Namespace
