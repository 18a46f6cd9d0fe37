' Turns a wall's result nodes, the active supports attached to it and the excavation grade into an
' ordered list of control elevations. From that list it derives per-segment unbraced lengths,
' effective-length factors (BETAX, BETAY, BETAT) and explanatory echo text. A second routine fills
' each usable node of a beam-results object with a corrugated-sheet moment capacity scaled by
' spacing, and with the resulting stress ratio. WallUnbracedLengths reads every elevation and node
' index from the wall results (RES.EL, Top, L), so those must already be filled when it is called.
Option Strict Off
Option Explicit On
Imports Newtonsoft.Json


Namespace DEEPEX2014
Partial Module MOD_Walls
  Sub WallUnbracedLengths(MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef MySP As List(Of Support), ByRef LuX() As Double, ByRef Lb() As Double, ByRef LuY() As Double, ByRef LbBasic As Double, ByRef LbSubgrade As Double, ByRef Windex As Integer,
                          ByRef ELVX() As Double, ByRef POS() As Double, ByRef TYPE() As Integer, ByRef BCODE() As String, ByRef BETAX() As Double, ByRef BETAY() As Double, ByRef BETAT() As Double, ByRef tempECHO() As String, ByRef MyWsec As Wall, ByRef MyI As ProjectInformation)


    ' IromELX, TypeX and ELX are parallel arrays with one entry per control elevation: node index,
    ' point kind and elevation. TypeX is -3 for top of wall or water, -2 for bottom, -1 for
    ' excavation grade, or the support's index in MySP.
    Dim ii, jj, kk, N, IromELX(), TypeX() As Integer
    Dim ELX() As Double
    Dim gradeEL As Double
    Dim tempS As String
    Dim NE, Hs As Integer
    ' Sstart tracks the upper bound of the parallel arrays; starting at -1 makes the first
    ' increment land on slot 0.
    Dim Sstart As Integer = -1
    Dim NdW As Integer = MyW.Nd()
    Dim Lseg As Double

    Dim LbSubBelowWthrExc = 0.0

    ' Extra unbraced length below excavation is wall width times the user factor. It applies to
    ' wall types 0 to 3 only without reinforcement, and always to type 5; other types keep 0.
    ' Example: W 0.5 and factor 2 give 1.0.
    Select Case MyWsec.WallType
      Case 0 To 3
        If Not MyWsec.UseReinforcement Then LbSubBelowWthrExc = MyWsec.W * MyWsec.LxUnbraced_Subgrade
      Case 5
        LbSubBelowWthrExc = MyWsec.W * MyWsec.LxUnbraced_Subgrade
    End Select

    ' tempS is built only when the extra length is positive; it is later added to the echo of the
    ' segment that ends at grade.
    If LbSubBelowWthrExc > 0 Then
      tempS = "* Additional unbraced length below excavation considered by user option as: " & vbCrLf
      tempS &= "*      LxUnbracedAdditional= " & MyWsec.LxUnbraced_Subgrade _
            & " x Wall Width = " & MyWsec.LxUnbraced_Subgrade & " x " & Math.Round(MyWsec.W, 3) & "=  " & Math.Round(LbSubBelowWthrExc, 5) & " " & MyI.UnitL & vbCrLf
    End If

    Try
      Sstart += 1

      ReDim Preserve IromELX(Sstart)
      ReDim Preserve TypeX(Sstart)
      ReDim Preserve ELX(Sstart)

      ELX(Sstart) = MyW.RES.Top
      TypeX(Sstart) = -3 'top of wall
      IromELX(Sstart) = 0
    Catch ex As Exception

    End Try

    '
    'CHECK FOR SUPPORTS INSIDE THE WALL
    Try
      For N = 0 To MySP.Count - 1
        If MySP(N).IsActive(MyN) Then

          ' A support counts if either of its ends is attached to this wall; its node index is
          ' looked up from its elevation Z.
          If MySP(N).WallIndex = Windex Or MySP(N).WallIndexEnd = Windex Then
            Sstart += 1
            ReDim Preserve IromELX(Sstart)
            ReDim Preserve TypeX(Sstart)
            ReDim Preserve ELX(Sstart)
            IromELX(Sstart) = Find_iAtEL(MyW, MySP(N).Z)
            TypeX(Sstart) = N
            ELX(Sstart) = MySP(N).Z
          End If
        End If
      Next N
    Catch ex As Exception

    End Try

    Try

      Hs = MyST.SurfaceL.GetUpperBound(0)
      ' Grade is the lower of the left surface's last point and the right surface's first point.
      ' If this Try fails, gradeEL stays 0 for all later comparisons.
      gradeEL = Math.Min(MyST.SurfaceL(Hs).Y, MyST.SurfaceR(0).Y)
      ' Grade is added only when strictly between wall top and toe, so it never duplicates an end
      ' point or lies off the wall.
      If gradeEL < MyW.RES.Top And gradeEL > MyW.RES.Top - MyW.RES.L Then 'minor wall side elevation exists inside
        Sstart += 1
        ReDim Preserve IromELX(Sstart)
        ReDim Preserve TypeX(Sstart)
        ReDim Preserve ELX(Sstart)
        ELX(Sstart) = gradeEL
        TypeX(Sstart) = -1 'excavation grade
        IromELX(Sstart) = Find_iAtEL(MyW, gradeEL)
      End If
    Catch ex As Exception

    End Try

    Try

      Sstart += 1
      ReDim Preserve IromELX(Sstart)
      ReDim Preserve TypeX(Sstart)
      ReDim Preserve ELX(Sstart)
      ' Bottom uses the last node elevation and the last node index Nd.
      ELX(Sstart) = MyW.RES.EL(MyW.RES.EL.GetUpperBound(0))
      TypeX(Sstart) = -2 'bottom of wall
      IromELX(Sstart) = MyW.Nd()
    Catch ex As Exception

    End Try

    NE = Sstart


    ' Fallback when fewer than two points exist. With none, a top and bottom pair is built from
    ' Top and L. With only one, a bottom point is appended if that point lies above the toe.
    If NE < 1 Then
      If NE < 0 Then
        NE = 1
        ReDim Preserve IromELX(NE)
        ReDim Preserve TypeX(NE)
        ReDim Preserve ELX(NE)
        Sstart = 0
        ELX(Sstart) = MyW.RES.Top
        TypeX(Sstart) = -3
        IromELX(Sstart) = 0

        Sstart = 1
        ELX(Sstart) = MyW.RES.Top - MyW.RES.L
        TypeX(Sstart) = -2
        IromELX(Sstart) = MyW.Nd()
      End If

      If NE = 0 Then 'one support at the top of the wall
        If ELX(0) > MyW.RES.Top - MyW.RES.L Then
          NE = 1
          ReDim Preserve IromELX(NE)
          ReDim Preserve TypeX(NE)
          ReDim Preserve ELX(NE)
          ELX(NE) = MyW.RES.Top - MyW.RES.L
          TypeX(NE) = -2
          IromELX(NE) = MyW.Nd()
        End If

      End If
    End If

    'Add top of water on outside of the wall (inside of shoring) for water above the top of the wall
    If MyW.RES.Top < MyW.RES.EL(0) Then
      ' When the first node lies above the wall top, a new -3 point at node 0 is placed in front.
      ' The former top point, which is the next -3 found, is moved to the node at the wall top.
      NE += 1
      Array_InsertPoint(IromELX, 0, 0)
      Array_InsertPoint(TypeX, -3, 0)
      Array_InsertPoint(ELX, MyW.RES.EL(0), 0)
      N = Find_iAtEL(MyW, MyW.RES.Top)

      For ii = 1 To IromELX.GetUpperBound(0)
        If TypeX(ii) = -3 Then
          IromELX(ii) = N
          Exit For
        End If
      Next ii
    End If

    ' Exchange sort into descending elevation, so index 0 is highest and each point's segment runs
    ' down to the next one.
    For ii = 0 To NE - 1
      For jj = ii + 1 To NE
        If ELX(ii) < ELX(jj) Then
          SwapValues(IromELX(ii), IromELX(jj))
          SwapValues(TypeX(ii), TypeX(jj))
          SwapValues(ELX(ii), ELX(jj))
        End If
      Next jj
    Next ii
chkSameEl:
    ' Points at equal elevation are merged, keeping the larger TypeX: a support outranks grade,
    ' grade outranks bottom, and bottom outranks top. For example, a support at grade removes the
    ' -1 entry. After each removal NE is re-read and the scan restarts, since indices have
    ' shifted.
    If NE > 1 Then
      For ii = 0 To NE - 1
        For jj = ii + 1 To NE

          If ELX(jj) = ELX(ii) Then
            If TypeX(ii) < TypeX(jj) Then
              kk = ii
            Else
              kk = jj
            End If

            Try : Array_RemoveItem(IromELX, kk) : Catch ex As Exception : End Try
            Try : Array_RemoveItem(TypeX, kk) : Catch ex As Exception : End Try
            Try : Array_RemoveItem(ELX, kk) : Catch ex As Exception : End Try
            NE = ELX.GetUpperBound(0)
            GoTo chkSameEl
          End If
        Next jj
      Next ii
    End If


    ' One slot per control point, 0 to NE; ReDim without Preserve clears the arrays, so entries
    ' stay 0 or Nothing until set below.
    ReDim LuX(NE)
    ReDim LuY(NE)
    ReDim Lb(NE)
    ReDim POS(NE)
    ReDim TYPE(NE)
    ReDim ELVX(NE)
    ReDim BCODE(NE)
    ReDim BETAX(NE)
    ReDim BETAY(NE)
    ReDim BETAT(NE)
    ReDim tempECHO(NE)

    ' POS is measured downward from the higher of the wall top and the first node elevation.
    Dim MWallTop As Double
    MWallTop = MyW.RES.Top

    Try
      If MyW.RES.EL(0) > MWallTop Then MWallTop = MyW.RES.EL(0)
    Catch ex As Exception

    End Try

    For N = 0 To NE
      ELVX(N) = ELX(N)
      POS(N) = MWallTop - ELX(N)
      TYPE(N) = TypeX(N)
    Next N

    ' Segment ii runs from point ii down to ii+1. Example: points 10, 6 and 2 give LuX 4, 4 and 0.
    For ii = 0 To NE - 1
      LuX(ii) = Math.Abs(ELX(ii) - ELX(ii + 1))
      BETAX(ii) = 1.0
    Next ii

    LuX(NE) = 0.0

    ' With only two points, both entries take one length chosen by whether the upper point is
    ' above grade.
    If NE = 1 Then
      N = 0
      If ELX(N) > gradeEL Then
        LuX(N) = LbBasic
        LuY(N) = LbBasic
        Lb(N) = LbBasic
        BCODE(N) = "SUPP"
      Else
        LuX(N) = LbSubgrade
        LuY(N) = LbSubgrade
        Lb(N) = LbSubgrade
        BCODE(N) = "SUPP"
      End If
      LuX(1) = LuX(0)
      LuY(1) = LuY(0)
      Lb(1) = Lb(0)
      BCODE(1) = "SUPP"
    End If
    If NE > 1 Then
      For ii = 0 To NE - 1
        ' LbBasic applies only when the segment top is above grade and its bottom is not below it;
        ' otherwise LbSubgrade is used.
        If ELX(ii) > gradeEL And ELX(ii + 1) >= gradeEL Then
          LuY(ii) = LbBasic
          Lb(ii) = LbBasic

        Else
          LuY(ii) = LbSubgrade
          Lb(ii) = LbSubgrade
        End If
        BCODE(ii) = "SUPP"
      Next ii
      N = NE
      BCODE(N) = "SUPP"
      ' For the last point, LuX is its height above the toe, which is 0 when that point is the
      ' bottom.
      LuX(N) = ELX(NE) - (MyW.RES.Top - MyW.RES.L)


      If ELX(N) > gradeEL Then
        LuY(N) = LbBasic
        Lb(N) = LbBasic
      Else
        LuY(N) = LbSubgrade
        Lb(N) = LbSubgrade
      End If

      N = 0

      ' A top point first means the wall above the first support or grade is a cantilever with
      ' BetaX 2. When the next point is grade, the extra length below excavation is added: LuX 4
      ' and extra 1 give 2 x (4+1)/4 = 2.5.
      If TypeX(N) = -3 Then 'free cantilever in this section
        BCODE(N) = "FREE"
        BETAX(N) = 2.0 '  CANTILEVERED PORTION
        Try
          If TypeX.GetUpperBound(0) > 0 Then

            If TypeX(N + 1) = -1 And LuX(N) <> 0 Then 'next level is excavation grade
              BETAX(N) = 2.0 * (LuX(N) + LbSubBelowWthrExc) / LuX(N)
              tempECHO(N) += tempS
              tempECHO(N) = tempECHO(N) & "* From top of wall to excavation with cantilever portion with BetaX= 2 x (Lux+ LxBelowExcavation)/Lux= " & vbCrLf
              tempECHO(N) = tempECHO(N) & "* BetaX= 2 x (" & Math.Round(LuX(N), 3) & " + " & Math.Round(LbSubBelowWthrExc, 3) & ")/" & Math.Round(LuX(N), 3) & " = " & Math.Round(BETAX(N), 3) & vbCrLf
            Else
              tempECHO(N) += "* From top of wall to next support cantilever portion with BetaX= 2" & vbCrLf
            End If
          End If
        Catch ex As Exception
          tempECHO(N) += "* From top of wall to next support cantilever portion with BetaX= 2" & vbCrLf
        End Try
      End If


      For ii = 1 To NE - 1
        ' Segments starting at or below grade get BetaX such that BetaX times segment length
        ' equals LbSubgrade, e.g. 6/3 = 2. Zero-length segments get 0.005 so no division by zero
        ' occurs.
        If ELX(ii) <= gradeEL Then
          ' subgrade portion
          Try
            Lseg = ELX(ii) - ELX(ii + 1)
            If Lseg <> 0 Then
              BETAX(ii) = LbSubgrade / Lseg
              tempECHO(ii) = tempECHO(ii) & "* Segment is below excavation grade, BetaX= LbSubgrade/Lsegment = " & Math.Round(LbSubgrade, 3) & "/" & Math.Round(Lseg, 3) & " = " & BETAX(ii) & vbCrLf
            Else
              BETAX(ii) = 0.005
              tempECHO(ii) = tempECHO(ii) & "* actual LuX=0, set small BetaX=" & Math.Round(BETAX(ii), 3) & vbCrLf
            End If

          Catch ex As Exception

          End Try

        ElseIf TypeX(ii) >= 0 And TypeX(ii + 1) = -1 Then
          ' Lowest support above grade down to grade: the extra length below excavation lengthens
          ' the effective length, e.g. (3+1)/3 = 1.333. Without an extra length, BetaX stays 1.
          If LuX(ii) <> 0 And LbSubBelowWthrExc > 0 Then
            BETAX(ii) = (LuX(ii) + LbSubBelowWthrExc) / LuX(ii)
            tempECHO(ii) += tempS
            tempECHO(ii) = tempECHO(ii) & "* From lowest support to excavation with with BetaX= (Lux+ LxBelowExcavation)/Lux= " & vbCrLf
            tempECHO(ii) = tempECHO(ii) & "* BetaX= (" & Math.Round(LuX(ii), 3) & " + " & Math.Round(LbSubBelowWthrExc, 3) & ")/" & Math.Round(LuX(ii), 3) & " = " & Math.Round(BETAX(ii), 3) & vbCrLf
          End If

        End If
      Next ii

      N = NE
      ' The bottom point has no segment below it, so it gets the small factor 0.005.
      Dim LbSubgradeBottomWall = 0.005
      BETAX(NE) = LbSubgradeBottomWall
      tempECHO(N) = tempECHO(N) & "* LuX= 0, set small BetaX=" & Math.Round(BETAX(N), 3) & vbCrLf
    End If
    For N = 0 To NE
      Try
        ' The echo label compares LuY with LbSubgrade; if LbBasic equals LbSubgrade, every segment
        ' is labelled below excavation.
        If LuY(N) = LbSubgrade Then
          tempECHO(N) = tempECHO(N) & "* Segment below excavation use unbraced LbSubgrade= "

        Else
          tempECHO(N) = tempECHO(N) & "* Segment above excavation, below wall top use unbaced Lb= "

        End If
        tempECHO(N) = tempECHO(N) & " LuY = Lt = " & Math.Round(LuY(N), 3)
        ' BetaY is LuY over LuX, so BetaY times LuX gives back LuY, e.g. 8/4 = 2. BetaT starts
        ' equal to it, and zero LuX uses 0.005.
        If LuX(N) <> 0 Then
          BETAY(N) = LuY(N) / LuX(N) : BETAT(N) = BETAY(N)
          tempECHO(N) = tempECHO(N) & ", BetaY = LuY/LuX =  " & Math.Round(LuY(N), 3) & "/" & Math.Round(LuX(N), 3) & "= " & Math.Round(BETAY(N), 3) & vbCrLf
        Else
          BETAY(N) = 0.005 : BETAT(N) = BETAY(N)
          tempECHO(N) = tempECHO(N) & " LuX=0, set small BetaY= " & Math.Round(BETAY(N), 3) & vbCrLf
        End If

        tempECHO(N) = tempECHO(N) & "* Initial BetaT = BetaY however min. code requirements may apply. " & vbCrLf

      Catch ex As Exception

      End Try
    Next N


  End Sub

  ''' <summary>
  ''' Wall sigma maximum capacity used to compute FSstress
  ''' </summary>
  ''' <param name="MyN"></param>
  ''' <param name="MyW"></param>
  ''' <param name="DS"></param>
  ''' <param name="FS_STR_WALL1"></param>
  ''' <param name="MyWsec"></param>
  ''' <remarks></remarks>
  Sub CorrugatedSheet_Mcapacity(ByVal MyN As Integer, ByRef MyW As WallBeamResults, ByRef DS As DesignSection, ByRef FS_STR_WALL1 As Double, ByRef MyWsec As Wall)
    Dim N As Integer
    Dim Mseg As Double

    Dim X As New MyXML_Result
    ' X collects the calculator's report rows, which are then appended to each node's record.
    Mseg = CorrugatedSheetingCalculator.CalculateMomentCapacity(MyWsec.CorrugatedSheet, DS.ProjectInfo, SteelCodes(DS.SteelCodeIndex), FS_STR_WALL1, X, False, DS.IsSeismic(MyN))

    ' The calculator's capacity is multiplied by MyWsec.S, the same factor shown as Spacing in the
    ' report.
    Mseg = Mseg * MyWsec.S

    For N = 0 To MyW.Nd
      ' Nodes flagged by DoNotUseBaseWall keep their previous capacity, ratio and report.
      If MyW.DoNotUseBaseWall(N, MyN) Then Continue For
      MyW.MultL(N, MyN) = Mseg
      MyW.MultR(N, MyN) = Mseg
      MyW.MyXML(N, MyN).MyRow.AddRange(X.MyRow)
      ' The ratio is absolute moment over capacity, e.g. M 30 and capacity 60 give 0.5. Zero or
      ' negative capacity sets the ratio to 10 instead of dividing.
      If Mseg > 0 Then
        MyW.StressCheck(N, MyN) = Math.Abs(MyW.M(N, MyN)) / Mseg
        With MyW.MyXML(N, MyN)
          .Add_FractionOneByTwoExtended("Wall Stress check RAT", "M", "M", "xx", "", "Spacing", "wall", "", "M", "cap.des", "", Math.Round(MyW.StressCheck(N, MyN), 3), DS.ProjectInfo.UnitM, Math.Round(MyW.M(N, MyN), DS.ProjectInfo.RoundM), 1.0, 1.0, Math.Round(MyWsec.S, 3), 1, Math.Round(Mseg, DS.ProjectInfo.RoundM))
        End With
      Else
        MyW.StressCheck(N, MyN) = 10
        MyW.MyXML(N, MyN).Add_SimpleText("Moment capacity is zero, set stress check to 10")
      End If
      ' StressCheckM mirrors the moment ratio just stored.
      MyW.StressCheckM(N, MyN) = MyW.StressCheck(N, MyN)
    Next N
  End Sub

End Module
End Namespace
