' Builds text lines of an analysis input deck for a single wall and deletes that run's work files.
' Callers concatenate the returned strings: "wall" lines, pairs of "soil" lines, and one "Ldata …
' Endl" block per boring layer. The wall's vertical extent is widened to cover any attached wall
' elements. The driving side comes from the user setting, a forced value, or a comparison of left
' and right ground surfaces across the stages. The chosen side is written back through the ByRef
' DR_SideParatie argument so later calls see it.
Imports DEEPEX2014.MODprojectInfo
Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_PARATIE


    ''' <summary>
    ''' Each file name is the folder string plus the job name plus an extension, so ParatieTempFDIR
    ''' must already end with a path separator. Each deletion has its own Try, so a missing or
    ''' locked file is ignored and the remaining deletions still run.
    ''' </summary>
    Public Sub PAR_DeleteAnalysisFiles(ParatieTempFDIR As String, ByRef MyJobName As String, Optional DeleteRESXML As Boolean = True)
        Try
            My.Computer.FileSystem.DeleteFile(ParatieTempFDIR & MyJobName & ".d")
        Catch ex As Exception
        End Try
        Try
            My.Computer.FileSystem.DeleteFile(ParatieTempFDIR & MyJobName & ".D51")
        Catch ex As Exception
        End Try
        Try
            My.Computer.FileSystem.DeleteFile(ParatieTempFDIR & MyJobName & ".INP")
        Catch ex As Exception
        End Try
        Try
            My.Computer.FileSystem.DeleteFile(ParatieTempFDIR & MyJobName & ".OUT")
        Catch ex As Exception
        End Try
        Try
            My.Computer.FileSystem.DeleteFile(ParatieTempFDIR & MyJobName & ".DTB")
        Catch ex As Exception
        End Try
        Try
            My.Computer.FileSystem.DeleteFile(ParatieTempFDIR & MyJobName & ".JOU")
        Catch ex As Exception
        End Try
        Try
            My.Computer.FileSystem.DeleteFile(ParatieTempFDIR & MyJobName & ".XYE")
        Catch ex As Exception
        End Try
        ' Passing False keeps the ".results.xml" file while the other work files are still
        ' removed.
        If DeleteRESXML = True Then
            Try
                My.Computer.FileSystem.DeleteFile(ParatieTempFDIR & MyJobName & ".results.xml")
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns DR_Side unchanged unless UserDrivingSide is set and nWindex is 0 or 1. Example:
    ''' nWindex 0 with EXCAV gives LEFT, and nWindex 1 with EXCAV gives RIGHT. SLOPESTABIL gives
    ''' RIGHT for both indices. Any other problem type also keeps DR_Side.
    ''' </summary>
    Public Function PARATIE_DrivingSide(ByRef nWindex As Integer, ByRef DS As DesignSection, ByVal DR_Side As Integer) As Integer
        Dim DR_SideParatie As Integer = DR_Side
        If DS.UserDrivingSide = True Then
            ' wall at soil left of window 1 if drive side is -1
            ' wall at soil RIGHT of window 1 if drive side is +1
            Select Case nWindex
                Case 0
                    Select Case DS.ProblemType
                        Case enumProblemType.EXCAV
                            DR_SideParatie = driveside.LEFT
                        Case enumProblemType.EMBANK
                            DR_SideParatie = driveside.RIGHT
                        Case enumProblemType.SLOPESTABIL
                            DR_SideParatie = driveside.RIGHT
                        Case enumProblemType.FILLEXCAV
                            DR_SideParatie = driveside.LEFT
                    End Select
                Case 1
                    Select Case DS.ProblemType
                        Case enumProblemType.EXCAV
                            DR_SideParatie = driveside.RIGHT
                        Case enumProblemType.EMBANK
                            DR_SideParatie = driveside.LEFT
                        Case enumProblemType.SLOPESTABIL
                            DR_SideParatie = driveside.RIGHT
                        Case enumProblemType.FILLEXCAV
                            DR_SideParatie = driveside.LEFT
                    End Select
            End Select
        End If
        PARATIE_DrivingSide = DR_SideParatie
    End Function
    ''' <summary>
    ''' Returns one "wall" line with the name, X position, bottom elevation, top elevation and a
    ''' side flag. The flag is the negated DR_Side, or 1 when DR_Side is 0; for example, DR_Side -1
    ''' is written as 1. Only X is rounded: to 2 decimals, or 1 for US units. Elevations are written
    ''' at full precision.
    ''' </summary>
    Public Function PAR_ADD_WALLgeneral(ByRef MyW As WallInstance, ByRef nW As Integer, Wname As String, ByRef DS As DesignSection, ByRef DR_Side As Integer, ByRef XwallAxisym As Double) As String
        PAR_ADD_WALLgeneral = ""
        Dim WallTop0 As Double
        Dim WallBot0 As Double
        Dim WallTop As Double
        Dim WallBot As Double
        Dim n As Integer

        ' check if these is a diaphragm modelled as a very stiff element attached to the diaghragm. This is helpful in modelling 2D projection of 3D problems 
        Dim ThereIsDiaphragm As Boolean = False

        Dim CalcDrSide As Integer = 1
        If DR_Side <> 0 Then CalcDrSide = -DR_Side
        WallTop0 = MyW.Top
        WallBot0 = MyW.Top - MyW.L
        ' Any exception in the element lookup, including an empty WallElements list because item 0
        ' is read, means the wall's own extent is used unchanged.
        Try
            n = DS.WallElements.Count - 1
            WallTop = DS.WallElements(0).WallElementsTopEL(MyW, DS.WallElements, nW)
            WallTop = Max(WallTop0, WallTop)
            WallBot = DS.WallElements(0).WallElementsBotEL(MyW, DS.WallElements, nW)
            ThereIsDiaphragm = True
        Catch ex As Exception
            WallTop = WallTop0
            ThereIsDiaphragm = False
        End Try
        ' The range is only widened, never narrowed. Example: Top 10 and L 8 give a bottom of 2.
        ' If the elements span 12 to 4, the result is top 12 and bottom 2.
        If ThereIsDiaphragm Then
            WallTop0 = Max(WallTop0, WallTop)
            WallBot0 = Min(WallBot0, WallBot)
        End If
        Dim DEC As Integer = 2
        If DS.ProjectInfo.UnitSystem = enumUNITSYSTEM.US Then DEC = 1
        ' In the axisymmetric case the X written is XwallAxisym rounded to 3 decimals, not MyW.X.
        If DS.ShapeType <> enumSectionType.AXISYM Then
            PAR_ADD_WALLgeneral = PAR_ADD_WALLgeneral & "wall " & Wname & " " & Math.Round(MyW.X, DEC) & " " & WallBot0 & " " & WallTop0 & " " & CalcDrSide & vbCrLf
        Else
            DEC = 3
            PAR_ADD_WALLgeneral = PAR_ADD_WALLgeneral & "wall " & Wname & " " & Math.Round(XwallAxisym, DEC) & " " & WallBot0 & " " & WallTop0 & " " & CalcDrSide & vbCrLf
        End If
    End Function
    ''' <summary>
    ''' Performs the same extent calculation as PAR_ADD_WALLgeneral, but takes the wall from
    ''' DS.Staging(nW) and returns top and bottom through the ByRef arguments. Keep the two methods
    ''' in step when changing either one.
    ''' </summary>
    Public Sub PAR_RET_WALLgeneral(ByRef nW As Integer, ByRef DS As DesignSection, ByRef MyWallTop As Double, ByRef MyWallBot As Double)
        Dim WallTop0 As Double
        Dim WallBot0 As Double
        Dim WallTop As Double
        Dim WallBot As Double
        Dim n As Integer

        ' check if these is a diaphragm modelled as a very stiff element attached to the diaghragm. This is helpful in modelling 2D projection of 3D problems 
        Dim ThereIsDiaphragm As Boolean = False

        WallTop0 = DS.Staging(nW).MyWall.Top
        WallBot0 = DS.Staging(nW).MyWall.Top - DS.Staging(nW).MyWall.L
        Try
            n = DS.WallElements.Count - 1
            'suppose that one single wall in submitted to a Paratie DS 
            WallTop = DS.WallElements(0).WallElementsTopEL(DS.Staging(nW).MyWall, DS.WallElements, nW)
            WallTop = Max(WallTop0, WallTop)
            WallBot = DS.WallElements(0).WallElementsBotEL(DS.Staging(nW).MyWall, DS.WallElements, nW)
            ThereIsDiaphragm = True
        Catch ex As Exception
            WallTop = WallTop0
            ThereIsDiaphragm = False
        End Try
        If ThereIsDiaphragm = True Then
            WallTop0 = Max(WallTop0, WallTop)
            WallBot0 = Min(WallBot0, WallBot)
        End If
        MyWallTop = WallTop0
        MyWallBot = WallBot0

    End Sub
    ''' <summary>
    ''' Returns two "soil" lines that bind snL and snR to the wall over MyBottom..MyTop. Each line
    ''' carries a code: 1 for the driving side, 2 for the other side. The left soil gets angle 0 and
    ''' the right soil gets angle 180. The side decided here is also stored in DR_SideParatie.
    ''' </summary>
    Public Function PAR_ADD_SOILgeneral(ByRef ST As List(Of Stage), ByRef MyBottom As Double, ByRef MyTop As Double, Wname As String, ByRef nW As Integer, snL As String, snR As String, ByRef DR_SideParatie As Integer, ByRef DS As DesignSection, ByRef ForceDR_Side As Boolean) As String
        Dim DrLeft As Boolean
        PAR_ADD_SOILgeneral = ""
        Dim i As Integer
        Dim ival As Integer
        Dim VLast As Integer
        Dim y1 As Double
        Dim y2 As Double
        Dim YallLeft As Integer = 0
        Dim SideFound As Boolean = False

        VLast = ST.Count - 1

        If DS.UserDrivingSide = True Then
            YallLeft = PARATIE_DrivingSide(nW, DS, DR_SideParatie)
            DR_SideParatie = YallLeft
            ' A negative side value means driving on the left; zero and positive values mean
            ' right.
            If YallLeft < 0 Then DrLeft = True Else DrLeft = False
        Else
            If ForceDR_Side = True Then
                YallLeft = DR_SideParatie
                If YallLeft < 0 Then DrLeft = True Else DrLeft = False
            Else
                ' Scans the stages in order, comparing the last left surface point with the first
                ' right surface point. The first stage where the left surface is higher decides
                ' left, and the first where it is lower decides right.
                For i = 0 To ST.Count - 1
                    ival = ST(i).SurfaceL.GetUpperBound(0)
                    y1 = ST(i).SurfaceL(ival).Y
                    y2 = ST(i).SurfaceR(0).Y
                    ' With level surfaces before the last stage, the water levels Z and Zexc for
                    ' this wall and stage decide the side. The higher of the two must lie above
                    ' WallBottomActive, otherwise the stage is skipped. Equal levels also move on
                    ' to the next stage.
                    If y1 = y2 And i < VLast Then
                        If DS.Water(nW, i).Z > DS.Water(nW, i).Zexc Then
                            If DS.Water(nW, i).Z <= ST(i).WallBottomActive Then
                                Continue For
                            End If
                            DrLeft = True
                            SideFound = True
                            Exit For
                        ElseIf DS.Water(nW, i).Z < DS.Water(nW, i).Zexc Then
                            If DS.Water(nW, i).Zexc <= ST(i).WallBottomActive Then
                                Continue For
                            End If
                            DrLeft = False
                            SideFound = True
                            Exit For
                        End If

                    ElseIf y1 = y2 And i = VLast Then
                        ' On a level last stage with more than one stage, the loop simply ends
                        ' with SideFound False and the fallback below runs. A single level stage
                        ' is marked found with DrLeft still False, which means right.
                        VLast = ST.Count - 1
                        If VLast > 0 Then Continue For
                        SideFound = True
                        Exit For

                    ElseIf y1 > y2 Then
                        'yall left
                        DrLeft = True
                        SideFound = True
                        Exit For
                    ElseIf y1 < y2 Then
                        'yall left
                        DrLeft = False
                        SideFound = True
                        Exit For
                    End If
                Next
                ' The fallback looks only at the last stage, and a level surface there defaults to
                ' the left.
                If SideFound = False Then
                    ival = ST(VLast).SurfaceL.GetUpperBound(0)
                    y1 = ST(VLast).SurfaceL(ival).Y
                    y2 = ST(VLast).SurfaceR(0).Y
                    If y1 = y2 Then
                        'to be verified checking phreas and zexc
                        'forense useless to check the last suface, this check was implemented to check if supporting diaphragm
                        DrLeft = True
                    ElseIf y1 > y2 Then
                        'theLast yall left
                        DrLeft = True
                    ElseIf y1 < y2 Then
                        'theLast yall left
                        DrLeft = False
                    End If
                End If
            End If
        End If
        Dim F As Double
        VLast = ST(0).SurfaceL.GetUpperBound(0)
        F = ST(0).SurfaceL(VLast).Y
        Dim YR As Integer
        ' Example: DrLeft True gives "soil snL … 1 0" and "soil snR … 2 180", with DR_SideParatie
        ' set to LEFT.
        If DrLeft = True Then
            YR = 1
            DR_SideParatie = driveside.LEFT
        Else
            YR = 2
            DR_SideParatie = driveside.RIGHT
        End If
        PAR_ADD_SOILgeneral = "soil " & snL & " " & Wname & " " & MyBottom & " " & MyTop & " " & YR & " 0" & vbCrLf
        If DrLeft = True Then
            YR = 2
        Else
            YR = 1
        End If
        PAR_ADD_SOILgeneral = PAR_ADD_SOILgeneral & "soil " & snR & " " & Wname & " " & MyBottom & " " & MyTop & " " & YR & " 180" & vbCrLf

    End Function
    ''' <summary>
    ''' Works like the other overload, but the water levels come from each stage's own Water rather
    ''' than DS.Water, and no WallBottomActive check is made. When the last stage is level, the STL
    ''' stages decide the side. Here DR_SideParatie is assigned only after the first soil line is
    ''' built, but it ends with the same value.
    ''' </summary>
    Public Function PAR_ADD_SOILgeneral(ByRef ST As List(Of Stage), ByRef MyBottom As Double, ByRef MyTop As Double, Wname As String, ByRef nW As Integer, snL As String, snR As String, ByRef STL As List(Of Stage), ByRef GWT As GroundWater, ByRef DR_SideParatie As Integer, ByRef DS As DesignSection, ByRef ForceDR_Side As Boolean) As String
        Dim DrLeft As Boolean
        PAR_ADD_SOILgeneral = ""
        Dim i As Integer
        Dim ival As Integer
        Dim VLast As Integer
        Dim y1 As Double
        Dim y2 As Double
        Dim ial As Integer
        Dim y1l As Double
        Dim y2l As Double

        Dim YallLeft As Integer = 0
        Dim YallLeftlast As Boolean
        Dim SideFound As Boolean = False

        If DS.UserDrivingSide = True Then
            YallLeft = PARATIE_DrivingSide(nW, DS, DR_SideParatie)
            DR_SideParatie = YallLeft
            If YallLeft < 0 Then DrLeft = True Else DrLeft = False
        Else

            If ForceDR_Side = True Then
                YallLeft = DR_SideParatie
                If YallLeft < 0 Then DrLeft = True Else DrLeft = False
            Else
                VLast = ST.Count - 1
                For i = 0 To ST.Count - 1
                    ival = ST(i).SurfaceL.GetUpperBound(0)
                    y1 = ST(i).SurfaceL(ival).Y
                    y2 = ST(i).SurfaceR(0).Y
                    If y1 = y2 And i < VLast Then
                        If ST(i).Water.Z > ST(i).Water.Zexc Then
                            DrLeft = True
                            SideFound = True
                            Exit For
                        ElseIf ST(i).Water.Z < ST(i).Water.Zexc Then
                            DrLeft = False
                            SideFound = True
                            Exit For
                        End If
                    ElseIf y1 = y2 And i = VLast Then
                        VLast = ST.Count - 1
                        ' With a single level stage the side is marked found with DrLeft False, so
                        ' right is used.
                        If VLast > 0 Then Continue For
                        SideFound = True
                        Exit For
                    ElseIf y1 > y2 Then
                        'yall left
                        DrLeft = True
                        SideFound = True
                        Exit For
                    ElseIf y1 < y2 Then
                        'yall left
                        DrLeft = False
                        SideFound = True
                        Exit For
                    End If
                Next
                If SideFound = False Then
                    ival = ST(VLast).SurfaceL.GetUpperBound(0)
                    y1 = ST(VLast).SurfaceL(ival).Y
                    y2 = ST(VLast).SurfaceR(0).Y
                    If y1 = y2 Then
                        'verifys stage left
                        For ial = 0 To STL.Count - 1
                            ival = STL(ial).SurfaceL.GetUpperBound(0)
                            y1l = STL(ial).SurfaceL(ival).Y
                            y2l = STL(ial).SurfaceR(0).Y
                            If y1l = y2l And ial = VLast Then
                                VLast = ST.Count - 1
                                If VLast > 0 Then Exit For
                                Exit For
                            ElseIf y1l > y2l Then
                                'theLast yall left
                                YallLeftlast = True
                                Exit For
                            ElseIf y1l < y2l Then
                                'theLast yall left
                                YallLeftlast = False
                                Exit For
                            End If
                        Next
                        If YallLeftlast = True Then
                            DrLeft = True

                        Else
                            DrLeft = False
                        End If
                    ElseIf y1 > y2 Then
                        'theLast yall left
                        DrLeft = True
                    ElseIf y1 < y2 Then
                        'theLast yall left
                        DrLeft = False
                    End If
                End If
            End If

        End If
        Dim F As Double
        VLast = ST(0).SurfaceL.GetUpperBound(0)
        F = ST(0).SurfaceL(VLast).Y
        Dim YR As Integer
        If DrLeft = True Then
            YR = 1
        Else
            YR = 2
        End If
        PAR_ADD_SOILgeneral = "soil " & snL & " " & Wname & " " & MyBottom & " " & MyTop & " " & YR & " 0" & vbCrLf
        If DrLeft = True Then
            YR = 2
            DR_SideParatie = driveside.LEFT
        Else
            YR = 1
            DR_SideParatie = driveside.RIGHT
        End If
        PAR_ADD_SOILgeneral = PAR_ADD_SOILgeneral & "soil " & snR & " " & Wname & " " & MyBottom & " " & MyTop & " " & YR & " 180" & vbCrLf
    End Function

    ''' <summary>
    ''' Returns one block per boring layer containing a comment header, then Ldata, weight,
    ''' strength, atrest, elastic, permeabil and Endl lines. Layers in B.MyLayers are read from
    ''' index 1 to Nlayers. Each layer's LayerIndx selects its soil in SL. LSi receives the soil
    ''' index for each layer.
    ''' </summary>
    Public Function PAR_ADD_LAYERS(ByRef B As Boring, ByRef GW As Double, ByRef SL As List(Of Soil), ByRef TOPlim As Double, ByRef BOTLim As Double, PREFIX As String,
     ByRef LSi() As Integer, MyU As Integer, ByRef tempCase0 As SoilCodeCase, ByRef useCase0 As Boolean,
    ByRef MyI As ProjectInformation, ByRef ReadjustKoBasedOnFR As Boolean, ByRef OptionIncludeWname As Boolean, ByRef Wname As String, ByRef ST0 As Stage, ByRef MyWi As WallInstance,
     ByRef DS As DesignSection, ByRef SUPROFS As List(Of SuProfile)) As String
        Dim i As Integer
        Dim j As Integer
        Dim MyEL As Double = B.MyLayers(1).EL
        Dim myStartEL As Double
        Dim sr As String = ""
        Dim EIv As String = ""
        j = B.Nlayers
        Dim k As Integer
        Dim ks As Double
        Dim Fr1 As Double
        Dim Phi1 As Double
        Dim Phi2 As Double
        Dim F1 As Double = 1.0#
        Dim F2 As Double = 1.0#


        ' F1 is the divisor for unit weights: MyU 1 divides by 1000, MyU 2 leaves values
        ' unchanged, and any other value multiplies by ConvG. F2 is 1 in every branch.
        If MyU = 1 Then
            F1 = 1000.0#
            F2 = 1.0#
        ElseIf MyU = 2 Then
            F1 = 1.0#
            F2 = 1.0#
        Else
            F1 = 1.0# / MyI.ConvG
            F2 = 1.0#
        End If
        Dim tab As String = "       "
        sr = sr & "* BORING " & B.Name & vbCrLf

        For i = 1 To B.Nlayers
            ' Only the first layer's start elevation is raised to TOPlim when TOPlim is higher;
            ' later layers keep their own EL.
            If i = 1 Then
                myStartEL = Math.Max(TOPlim, B.MyLayers(1).EL)
            Else
                myStartEL = B.MyLayers(i).EL
            End If
            k = B.MyLayers(i).LayerIndx
            sr = sr & tab & "*DATA FOR LAYER: " & i & ", SOIL TYPE= " & k & ", " & SL(k).Name & vbCrLf
            If OptionIncludeWname = False Then
                sr = sr & tab & tab & "Ldata " & PREFIX & i & " " & myStartEL & vbCrLf
            Else
                sr = sr & tab & tab & "Ldata " & PREFIX & i & " " & myStartEL & " " & Wname & vbCrLf
            End If

            ' The array grows by one each layer, so after the loop it holds Nlayers entries, with
            ' layer i stored at LSi(i-1).
            ReDim Preserve LSi(i - 1)
            LSi(i - 1) = k
            ' Writes three values: the dry weight, the total weight minus GW, and GW, each divided
            ' by F1. Example: MyU 1, gd 18000, gt 20000 and GW 10000 give "weight 18 10 10".
            sr = sr & tab & tab & tab & "weight " & SL(k).gd / F1 & " " & (SL(k).gt - GW) / F1 & " " & GW / F1 & vbCrLf

            'redo KoNC considering r particual case (Eur approach)
            'should work also for suprofile

            sr = sr & tab & tab & tab & PAR_ADD_SOILstrength(SL(k), MyU, tempCase0, useCase0, MyI, ST0, MyWi, B, DS, i, SUPROFS)


            ' KoNC is recomputed only when both the flag is set and the friction factor differs
            ' from 1. Example: FR 30 and F_Fr 1.25 give atan(0.5774/1.25) ≈ 24.79 deg, sin ≈
            ' 0.4193, so KoNC ≈ 0.5807. The comment lines explain the change in the deck, and
            ' atrest then uses the new value.
            If ReadjustKoBasedOnFR = True And tempCase0.F_Fr <> 1.0# Then
                Fr1 = SL(k).FR
                Phi1 = Fr1 * PI / 180.0#
                Phi1 = Atan(Tan(Phi1) / tempCase0.F_Fr)
                Phi2 = Phi1 * 180.0# / PI
                ks = Math.Round(1 - Sin(Phi1), 4)
                sr = sr & tab & tab & tab & "* User has selected to recalculate KoNC when the soil friction angle is modified, such as in Eurocode approach" & vbCrLf
                sr = sr & tab & tab & tab & "* KoNC will be recalculated based on new FRmod = ATAN(tan(" & Math.Round(SL(k).FR, 3) & " deg)/" & Math.Round(tempCase0.F_Fr, 3) & ") = " & Math.Round(Phi2, 3) & "deg" & vbCrLf
                sr = sr & tab & tab & tab & "* KoNC = (1-Sin(FRmod)) = (1 - sin(" & Math.Round(Phi2, 3) & ") = " & Math.Round(ks, 4) & vbCrLf
                sr = sr & tab & tab & tab & "atrest " & Math.Round(ks, 5) & " " & SL(k).nOCR & "  " & B.MyLayers(i).OCR & vbCrLf
            Else
                ' Otherwise the soil's stored KoNC is written, rounded to 6 decimals, followed by
                ' its nOCR and the layer's OCR.
                sr = sr & tab & tab & tab & "atrest " & Math.Round(SL(k).KoNC, 6) & " " & SL(k).nOCR & "  " & B.MyLayers(i).OCR & vbCrLf
            End If

            EIv = PAR_ADD_SOILelastic(SL(k))
            sr = sr & tab & tab & tab & EIv
            ' Since F2 is always 1 here, Kz is written unchanged.
            sr = sr & tab & tab & tab & "permeabil " & (SL(k).Kz / F2) & vbCrLf
            sr = sr & tab & tab & "Endl" & vbCrLf
            sr = sr & vbCrLf
        Next
        PAR_ADD_LAYERS = sr
    End Function


End Module
End Namespace
