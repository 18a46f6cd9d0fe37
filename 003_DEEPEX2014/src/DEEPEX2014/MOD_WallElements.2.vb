' Builds one wall element in stages: it reads the element's definition from a delimited string,
' sizes its per-stage and per-output-point result arrays, and takes its output elevations from the
' base wall's results between the element's Top and Bottom. Helper methods work out the top and
' bottom elevations that the used or stage-active elements give a wall index, and insert element
' tops into an elevation array. Others switch off springs above the current top and flag base-wall
' result points that lie outside the base wall's extent. ResetResultElements wipes every result
' array, so it must run before results are filled, and SetElevationsFromBaseWall calls it itself.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.MOD_StageHolders
Imports DEEPEX2014.Mod_Math
Namespace DEEPEX2014
Partial Module MOD_WallElements

   Partial Public Class WallElement

      ' X offset (right) from wall, or from main wall if WallElement is not main wall

      ' option for part of wall to be placed custom length

      ' Results at output points

      ' Results at concrete output points

      ' Has stage with service stresses

      ' For cracking
      ' For shear reinforcing

      ' Lagrangean Minimimum results at output points

      Public Sub FromString(ByRef e As String, ByRef DIVS As String,
                            ByRef MyVER As Double, ByRef n As Integer)
         Dim s As String

         Dim J As Integer
         Dim nST As Integer

         Dim i As Boolean

         '-for control lines.
         s = GetTextToCharNew(e, n)
         Name = GetTextToCharNew(e, n)

         ' With Option Strict Off, the text fields are converted implicitly into the numeric and
         ' Boolean members they are assigned to.
         WallIndex = GetTextToCharNew(e, n, DIVS, True)
         X = GetTextToCharNew(e, n, DIVS, True)
         Xoff = GetTextToCharNew(e, n, DIVS, True)
         Top = GetTextToCharNew(e, n, DIVS, True)
         Bottom = GetTextToCharNew(e, n, DIVS, True)
         L = GetTextToCharNew(e, n, DIVS, True)
         PositionOption = GetTextToCharNew(e, n, DIVS, True)

         FIX_ROT_bot = GetTextToCharNew(e, n, DIVS, True)
         FIX_ROT_top = GetTextToCharNew(e, n, DIVS, True)

         FIX_TR_bot = GetTextToCharNew(e, n, DIVS, True)
         FIX_TR_top = GetTextToCharNew(e, n)

         ' Data older than 8.183 has no IsSlave field; reading one anyway would shift every later
         ' field by one.
         If MyVER >= 8.183 Then
            IsSlave = GetTextToCharNew(e, n)
         Else
            IsSlave = False
         End If

         ' nST is an upper bound, so the loop reads nST+1 pairs of active flag and property; a
         ' negative value still leaves one-element arrays.
         nST = GetTextToCharNew(e, n)
         If nST >= 0 Then
            ReDim IsActive(nST)
            ReDim WallProperty(nST)
            For J = 0 To nST
               IsActive(J) = GetTextToCharNew(e, n, DIVS, True)
               WallProperty(J) = GetTextToCharNew(e, n)
            Next J
         Else
            Try
               ReDim IsActive(0)
               ReDim WallProperty(0)
            Catch ex As Exception

            End Try
         End If

         ' Data older than 11.005 has no field for this, so the element defaults to True.
         UseDifferentWallSections = True
         If MyVER >= 11.005 Then
            UseDifferentWallSections = GetTextToCharNew(e, n)
         End If

         ' The trailing field is consumed so that n ends past this element's record.
         s = GetTextToCharNew(e, n)

      End Sub

      Public Sub ResetStages(ByRef nST As Integer)

         ' Preserve keeps the existing stage flags. Stages added at the end get default values
         ' (False for the flags), and shrinking drops the later stages.
         ReDim Preserve IsActive(nST)
         ReDim Preserve WallProperty(nST)

      End Sub

      Public Sub ResetResultElements(ByRef n As Integer,
                                     ByVal nST As Integer)

         ' n and nST are upper bounds. For example, n=10 and nST=3 give EL 11 entries and P an 11
         ' by 4 array. A plain ReDim discards every earlier result.
         ReDim EL(n)

         ReDim P(n, nST)
         ReDim MI(n, nST)
         ReDim MJ(n, nST)
         ReDim VI(n, nST)
         ReDim VJ(n, nST)
         ReDim dx(n, nST)

         ReDim MultL(n, nST)
         ReDim MultR(n, nST)
         ReDim VultL(n, nST)
         ReDim VultR(n, nST)
         ReDim StressCheck(n, nST)
         ReDim StressCheckM(n, nST)
         ReDim StressCheckV(n, nST)

         ReDim ServiceStressesExistB(nST)

         ReDim HoopI(n, nST)
         ReDim HoopJ(n, nST)
         ReDim HoopMax(nST)
         ReDim HoopMin(nST)
         ReDim HoopSigmaMAX(nST)
         ReDim HoopSigmaMIN(nST)
         ReDim FS_HoopBuck(nST)
         ReDim HasFS_Buckling_Hoop(nST)

         ReDim MenvP(n)
         ReDim MenvN(n)
         ReDim VIenvP(n)
         ReDim VJenvP(n)
         ReDim VIenvN(n)
         ReDim VJenvN(n)
         ReDim MmaxST(nST)
         ReDim MminST(nST)
         ReDim MenvPglobal(n)
         ReDim MenvNglobal(n)
         ReDim VIenvGlobalP(n)
         ReDim VJenvGlobalP(n)
         ReDim VIenvGlobalN(n)
         ReDim VJenvGlobalN(n)
         ReDim STRmaxMST(nST)
         ReDim STRmaxVST(nST)
         ReDim STRmaxST(nST)

         ReDim FIC(n, nST)
         ReDim FIS(n, nST)
         ReDim FICmaxST(nST)
         ReDim FISmaxST(nST)
         ReDim PmaxST(nST)
         ReDim PminST(nST)

         ReDim Crack_Checked(nST)
         ReDim Crack_Width(nST)
         ReDim Crack_IsTop(nST)
         ReDim Crack_Good(nST)

         ReDim Shear_ReinforcementIsChecked(nST)
         ReDim Shear_MaxSpaceV(nST)
         ReDim Shear_MinSpaceV(nST)
         ReDim Shear_MeetsSpacing(nST)
         ReDim Shear_MeetsMinSize(nST)
         ReDim Shear_MinSize(nST)
         ReDim Shear_MinShearAreaCode(nST)
         ReDim Shear_ShearAreaProvided(nST)
         ReDim Shear_MeetsMinArea(nST)

         ReDim LagMcap(nST)
         ReDim LagVcap(nST)
         ReDim LagFSm(nST)
         ReDim LagFSv(nST)
         ReDim LagM(nST)
         ReDim LagV(nST)
         ReDim LagP(nST)
         ReDim LagPressure(nST)
         ReDim LagSpan(nST)

      End Sub


      Public Sub SetElevationsAllElements(ByRef DS As DesignSection,
                                                  ByRef Windex As Integer)
         Dim i As Integer
         Dim n As Integer
         Dim nST As Integer

         ' Only elements on wall Windex are rebuilt, each from the results of the staging entry at
         ' its own WallIndex. An exception on one element skips that element alone.
         nST = DS.GetNumberOfStages()
         For i = 0 To DS.WallElements.Count - 1
            Try
               If DS.WallElements(i).WallIndex = Windex Then
                  DS.WallElements(i).SetElevationsFromBaseWall(DS.Staging(DS.WallElements(i).WallIndex).Wres, nST)
               End If
            Catch ex As Exception

            End Try
         Next i
      End Sub

      Public Sub SetElevationsFromBaseWall(ByRef MyW As WallResults,
                                           ByRef nST As Integer)

         Dim J As Integer
         Dim n As Integer
         Dim i_ELB As Integer
         Dim i_ELE As Integer

         n = MyW.RES.EL.GetUpperBound(0)
         i_ELB = Find_iAtEL(MyW, Top)
         i_ELE = Find_iAtEL(MyW, Bottom)
         ' The point count comes from the index span between Top and Bottom in the base wall's
         ' elevations. For example, i_ELB=2 and i_ELE=7 give n=5, and EL(1..4) is copied from
         ' MyW.RES.EL(3..6).
         n = i_ELE - i_ELB
         ResetResultElements(n, nST)

         ' The ends are set to the element's exact Top and Bottom instead of the nearest base-wall
         ' points. If n is 0, Bottom overwrites Top in EL(0).
         EL(0) = Top
         For J = 1 To n - 1
            EL(J) = MyW.RES.EL(i_ELB + J)
         Next J
         EL(n) = Bottom

      End Sub

      Public Function IsUsed(ByRef Windex As Integer) As Boolean

         Dim nST As Integer

         Dim UsedB As Boolean
         Dim J As Integer

         UsedB = False

         ' An element on another wall returns at once with the default False.
         If WallIndex <> Windex Then
            Exit Function
         End If

         'starting at 0
         nST = IsActive.GetUpperBound(0)
         For J = 0 To nST
            If IsActive(J) Then
               UsedB = True
               Exit For
            End If
         Next

         IsUsed = UsedB

      End Function

      Public Function WallElementsTopEL(ByRef MyW As WallInstance,
                                               ByRef WEL As List(Of WallElement),
                                               ByRef Windex As Integer) As Double

         Dim i As Integer

         ' Starts at the wall top and is only raised by used elements that stand higher; an empty
         ' list returns MyW.Top.
         WallElementsTopEL = MyW.Top
         If WEL.Count > 0 Then
            For i = 0 To WEL.Count - 1
               If WEL(i).IsUsed(Windex) Then
                  WallElementsTopEL = Math.Max(WallElementsTopEL, WEL(i).Top)
               End If
            Next i
         End If

      End Function

      Public Function WallElementsBotEL(ByRef MyW As WallInstance,
                                               ByRef WEL As List(Of WallElement),
                                               ByRef Windex As Integer) As Double

         Dim i As Integer

         ' For an inclined wall the length is projected to vertical with BetaWall in degrees. For
         ' example, Top=0, L=10 and BetaWall=60 give -5.
         WallElementsBotEL = MyW.Top - MyW.L
         If MyW.WallIsInclined Then
            WallElementsBotEL = MyW.Top - MyW.L * Math.Cos(MyW.BetaWall * Math.PI / 180)
         End If
         If WEL.Count > 0 Then
            For i = 0 To WEL.Count - 1
               If WEL(i).IsUsed(Windex) Then
                  WallElementsBotEL = Math.Min(WallElementsBotEL, WEL(i).Bottom)
               End If
            Next i
         End If
      End Function

      Public Function WallElementTopCurrentStage(ByRef MyN As Integer,
                                                 ByRef ST As StageHolder,
                                                 ByRef WEL As List(Of WallElement),
                                                 ByRef Windex As Integer) As Double
         '-order of data passing comes from Subs

         Dim i As Integer
         Dim FoundBoolean As Boolean

         ' The very low start lets the first active element's Top win Math.Max when the base wall
         ' is inactive in stage MyN.
         WallElementTopCurrentStage = -1.0E+10
         FoundBoolean = False

         If ST.S(MyN).BaseWallIsActive Then
            WallElementTopCurrentStage = ST.MyWall.Top
         End If

         If WEL.Count > 0 Then
            For i = 0 To WEL.Count - 1
               If WEL(i).WallIndex = Windex Then
                  ' MyN must lie within every matching element's IsActive bounds.
                  If WEL(i).IsActive(MyN) Then
                     WallElementTopCurrentStage =
                        Math.Max(WallElementTopCurrentStage, WEL(i).Top)
                     FoundBoolean = True
                  End If
               End If
            Next i
         End If

         '-whoever calls this function needs to figure out what to do with a bad result.
         '-I guess the default should be the wall top... if all the walls are inactive.
         '-well if there are no other walls...
         If FoundBoolean = False Then
            ' When no element is active, the wall top is used even if the base wall is inactive in
            ' this stage.
            WallElementTopCurrentStage = ST.MyWall.Top
         End If
      End Function

      Public Function WallElementBottomCurrentStage(ByRef MyN As Integer,
                                                    ByRef ST As StageHolder,
                                                    ByRef WEL As List(Of WallElement),
                                                    ByRef Windex As Integer) As Double

         Dim i As Integer
         Dim FoundBoolean As Boolean

         ' The very high start lets the first active element's Bottom win Math.Min. The base wall
         ' bottom here is Top - L, with no projection for inclination.
         WallElementBottomCurrentStage = 1.0E+10
         FoundBoolean = False

         If ST.S(MyN).BaseWallIsActive Then
            WallElementBottomCurrentStage = ST.MyWall.Top - ST.MyWall.L
         End If

         If WEL.Count > 0 Then
            For i = 0 To WEL.Count - 1
               If WEL(i).WallIndex = Windex Then
                  If WEL(i).IsActive(MyN) Then
                     WallElementBottomCurrentStage =
                        Math.Min(WallElementBottomCurrentStage, WEL(i).Bottom)
                     FoundBoolean = True
                  End If
               End If
            Next i
         End If

         '-whoever calls this function needs to figure out what to do with a bad result.
         '-well if there are no other walls...
         If FoundBoolean = False Then
            WallElementBottomCurrentStage = ST.MyWall.Top - ST.MyWall.L
         End If

      End Function

      Public Sub DeactivateWallSpringsAboveCurrentWallTop(ByRef MyN As Integer,
                                                          ByRef MyW As WallResults,
                                                          ByRef WEL As List(Of WallElement),
                                                          ByRef Windex As Integer,
                                                          ByRef Winst As WallInstance,
                                                          ByRef ST As StageHolder)

         Dim J As Integer
         Dim n As Integer
         Dim ELwallTop As Double

         ' Elevations run downward from index 0, so the scan stops at the first point below the
         ' top. For example, with EL = 5,3,1 and a top of 3, index 0 loses all four springs, index
         ' 1 loses only the I-end springs, and the loop exits at index 1.
         ELwallTop = WallElementTopCurrentStage(MyN, ST, WEL, Windex)
         n = MyW.RES.EL.GetUpperBound(0)
         For J = 0 To n

            If MyW.RES.EL(J) > ELwallTop Then
               MyW.SpLI(J).IsActive(MyN) = False
               MyW.SpLJ(J).IsActive(MyN) = False
               MyW.SpRI(J).IsActive(MyN) = False
               MyW.SpRJ(J).IsActive(MyN) = False
            ElseIf MyW.RES.EL(J) = ELwallTop Then
               ' At exactly the top, only the I-end springs on both sides are switched off; the J
               ' ends stay active.
               MyW.SpLI(J).IsActive(MyN) = False
               MyW.SpRI(J).IsActive(MyN) = False
            End If

            '-no need to go below the end of the TOP spring of ELwallTop, though one further would not hurt
            If MyW.RES.EL(J) < ELwallTop Then
               Exit For
            End If
         Next J
      End Sub

      Public Function InsertWallElementTopPointsToWall(ByRef WEL As List(Of WallElement),
                                                       ByRef EL() As Double,
                                                       ByRef Windex As Integer,
                                                       ByRef WallTop As Double)
         Dim i As Integer
         Dim iCurrentUB As Integer
         Dim k As Integer

         For i = 0 To WEL.Count - 1
            If WEL(i).IsUsed(Windex) Then
               ' Only tops below EL(0) are considered. A top at or below the last elevation
               ' matches no interval and is not inserted.
               If WEL(i).Top < EL(0) Then
                  '-It goes in, but search for location...
                  iCurrentUB = EL.GetUpperBound(0)
                  For k = 1 To iCurrentUB
                     If WEL(i).Top = EL(k) Then    '-do not need to add it, it's already there
                        Exit For
                     ElseIf WEL(i).Top < EL(k - 1) And WEL(i).Top > EL(k) Then   '-goes between k-1 and k
                        ' For example, with EL = 10,8,5 and a top of 6, the interval at k=2 (8 > 6
                        ' > 5) is found and Array_InsertPoint is called with k=2. A value already
                        ' present is skipped.
                        Array_InsertPoint(EL, WEL(i).Top, k)
                        Exit For
                     End If
                  Next
               End If
            End If
         Next i
         '-now do the same thing just with WallTop
         If WallTop < EL(0) Then
            '-It goes in, but search for location...
            iCurrentUB = EL.GetUpperBound(0)
            For k = 1 To iCurrentUB
               If WallTop = EL(k) Then    '-do not need to add it, it's already there
                  Exit For
               ElseIf WallTop < EL(k - 1) And WallTop > EL(k) Then   '-goes between k-1 and k
                  ' The wall top is placed after the element tops, using the same search and the
                  ' same rules for duplicates and values outside the range.
                  Array_InsertPoint(EL, WallTop, k)
                  Exit For
               End If
            Next
         End If
      End Function

      Public Sub DeactivateBaseWallSTRaboveCurrentWallTop(ByRef MyN As Integer,
                                                          ByRef MyW As WallResults,
                                                          ByRef WEL As List(Of WallElement),
                                                          ByRef Windex As Integer)
         Dim i As Integer
         Dim ELWallTop As Double
         Dim ELWallBottom As Double
         Dim FoundBoolean As Boolean

         FoundBoolean = False
         ELWallTop = MyW.RES.Top
         ELWallBottom = MyW.RES.Top - MyW.RES.L
         ' From the top down, points above RES.Top are flagged in stage MyN. A point exactly at
         ' Top stays usable, and the scan stops at the first point below Top.
         For i = 0 To MyW.RES.EL.GetUpperBound(0)
            If MyW.RES.EL(i) > ELWallTop Then
               MyW.RES.DoNotUseBaseWall(i, MyN) = True
            End If
            If MyW.RES.EL(i) < MyW.RES.Top Then
               Exit For
            End If
         Next
         '-now the bottom
         For i = MyW.RES.EL.GetUpperBound(0) To 0 Step -1
            If MyW.RES.EL(i) >= ELWallBottom Then
               Exit Sub
            End If
            MyW.RES.DoNotUseBaseWall(i, MyN) = True
         Next i
         Exit Sub
      End Sub

   End Class
End Module
End Namespace
