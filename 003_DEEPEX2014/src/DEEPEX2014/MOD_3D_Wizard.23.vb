' Builds and calibrates struts in a 3D excavation project, and holds a temporary record of support
' elevations for each section. The bracing generator reads the end nodes of two existing struts
' and orders them as a quadrilateral. It then appends connecting struts to P3.Struts3D, placed by
' offsets along both parents, using GenerateType1IntervalsOnElement for the symmetric layout. The
' prestress routine finds each strut's wales, support and tributary wale length, then calls
' AssignStrut3DprestressFromModel to write one stage's prestress. SOEsectionTemporary builds
' paired support and excavation elevations and searches lists of sections.
Option Compare Text

Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_SheetPiles
Imports DEEPEX2014.MOD_Struts3D
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_3D_Wizard
Imports DEEPEX2014.MNU5_3D_editor
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.MOD_3D_Works
Imports DEEPEX2014.MOD_WallPerimeters
Imports DEEPEX2014.MOD_STAGES_CLASS
Imports DEEPEX2014.MOD_NodeClass
Imports System.Windows.Forms, System.IO
Imports dx3D_GEO_SEL
Imports DEEPEX2014.Mod_Graphics
Imports DEEPEX2014.MOD_STAGES_CLASS.Calculate_STAGES
Imports DEEPEX2014.MOD_Supports
Imports GeometryLibNet
Imports DEEPEX2014.MOD_AnchorSections
Imports DEEPEX2014.MODprojectFileManagement
Imports DEEPEX2014.CS_2_Anchors
Imports DEEPEX2014.MOD_XmlResults
Imports System.Linq
Imports System.Runtime.CompilerServices
Imports DEEPEX_Libraries_Online_Class
Imports System.Runtime.Serialization.Formatters.Binary

Namespace DEEPEX2014
Partial Module MOD_3D_Wizard
    Partial Public Class WizardDeepEX3D
        ''' <summary>
        ''' Generates lateral bracing struts between two diagonal struts.
        ''' CONFIG 0 places diagonal and vertical members at equal spacing along the struts.
        ''' CONFIG 1 places alternating diagonals and verticals at intervals symmetric about the middle of the shorter strut.
        ''' </summary>
        ''' <param name="MyN">The current stage.</param>
        ''' <param name="S1">The first diagonal strut.</param>
        ''' <param name="S2">The second diagonal strut.</param>
        ''' <param name="P3">The 3D project.</param>
        ''' <param name="SEC">The design section to assign to the new struts.</param>
        ''' <param name="LU">The spacing of the new members.</param>
        ''' <param name="CONFIG">The bracing configuration.</param>
        Public Shared Sub GenerateLateralBracingBetweenStruts3D(ByRef MyN As Integer, ByRef S1 As Strut3DD, ByRef S2 As Strut3DD, ByRef P3 As Project3D_Deep, ByRef SEC As Integer, ByRef LU As Double, ByRef CONFIG As Integer)


            Dim FourND As New List(Of NODE)
            Dim iLastSlab As Integer = P3.Slabs3D.Count - 1
            ' Start and end nodes of S1 at stage MyN: index 0 is the start and index 1 the end.
            ' FourND collects the four corners so that indexes 0 and 3 hold S1's ends and indexes
            ' 1 and 2 hold S2's ends.
            Dim ND1 As List(Of NODE) = S1.GetStartEndNodes(MyN, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3)
            FourND.Add(ND1(0))


            ' iD1/iD2 index S1's ends and iR11/iR12 index S2's ends within FourND; both branches
            ' below keep these same values.
            Dim iD1 As Integer = 0
            Dim iD2 As Integer = 3
            Dim iR11 As Integer = 1
            Dim iR12 As Integer = 2
            Dim ND2 As List(Of NODE) = S2.GetStartEndNodes(MyN, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3)
            Dim pt As New NODE(0)
            Dim IsOTHERSTART As Boolean = False
            ' If the segment from S1's start to S2's start crosses the one from S1's end to S2's
            ' end, the struts run in opposite directions. S2's end is then taken first, which
            ' keeps FourND in order around the quadrilateral, and IsOTHERSTART records this for
            ' each new strut's OffsetFromEnd.
            If LineSegmentsIntesect(ND1(0), ND2(0), ND1(1), ND2(1), pt) = True Then
                FourND.Add(ND2(1))
                iR11 = 1
                FourND.Add(ND2(0))
                iR12 = 2
                FourND.Add(ND1(1))
                iD2 = 3
                IsOTHERSTART = True

            Else
                FourND.Add(ND2(0))
                FourND.Add(ND2(1))
                FourND.Add(ND1(1))
            End If

            'Check horizontality
            Dim eL As Double = FourND(0).Z
            Dim IsOK As Boolean = True
            ' All four corners must share one elevation to 3 decimals. Otherwise the routine
            ' returns without adding any strut, so only a horizontal bracing plane is filled.
            For i As Integer = 1 To FourND.Count - 1
                If Math.Round(FourND(i).Z, 3) <> Math.Round(eL, 3) Then
                    IsOK = False
                    Exit Sub
                End If

            Next

            Dim AG1 As Double
            Dim AG2 As Double
            Dim Agmax As Double
            Dim Agmin As Double
            Dim sS1 As String
            Dim LeftNum As Integer
            Dim S3 As Strut3DD
            Dim RightNum As Integer
            Dim int1 As Integer
            Dim CountDiags As Integer
            Dim CountVV As Integer
            Dim CountDD As Integer
            Dim LE As Double
            Dim iCode As Integer

            ' Both configurations create GENERALTYPE 3 members that connect to the parents by Tag,
            ' with an offset along each parent. Each member is active from stage MyN through the
            ' last stage, uses no wale nodes and takes design section SEC.
            Select Case CONFIG


                Case 0
                    'DD config 
                    AG1 = Node_Distance(FourND(iD1), FourND(iD2))
                    ' AG1 is the length of S1 and AG2 the length of S2; using the shorter one
                    ' keeps every offset within both struts.
                    AG2 = Node_Distance(FourND(iR11), FourND(iR12))
                    Agmax = Math.Min(AG1, AG2)
                    Dim iStages As Integer = P3.MaxNumberOfStages
                    sS1 = S1.Name
                    LeftNum = 0

                    ' Each step adds a diagonal from x on S1 to x+LU on S2, and a vertical at x+LU
                    ' on both struts. Example: Agmax=10 and LU=3 give x=0, 3, 6, so the last
                    ' member sits at offset 9 and the final unit stays unbraced.
                    For x = 0 To Agmax - LU Step LU

                        ' LeftNum numbers each diagonal/vertical pair from 1 in the member names.
                        LeftNum += 1
                        S3 = New Strut3DD(True, P3)
                        S3.GENERALTYPE = 3
                        S3.Name = "DIAG-" & S1.Name & "-" & S2.Name & LeftNum
                        S3.StartConnectionItemTag = S1.Tag
                        S3.OFFset1 = x
                        S3.EndConnectionItemTag = S2.Tag
                        S3.OFFset2 = x + LU
                        S3.SetActiveState(MyN, iStages, True)

                        S3.UseWaleN1 = False
                        S3.UseWaleN2 = False
                        S3.SP_Index = SEC
                        S3.OffsetFromEnd = IsOTHERSTART
                        P3.Struts3D.Add(S3)

                        S3 = New Strut3DD(True, P3)
                        S3.GENERALTYPE = 3
                        S3.Name = "V-" & S1.Name & "-" & S2.Name & LeftNum
                        S3.StartConnectionItemTag = S1.Tag
                        S3.OFFset1 = x + LU
                        S3.EndConnectionItemTag = S2.Tag
                        S3.OFFset2 = x + LU
                        S3.SetActiveState(MyN, iStages, True)
                        S3.UseWaleN1 = False
                        S3.UseWaleN2 = False
                        S3.SP_Index = SEC
                        S3.OffsetFromEnd = IsOTHERSTART
                        P3.Struts3D.Add(S3)

                    Next
                Case 1

                    'DDV_VDD config.
                    Dim iStages As Integer = P3.MaxNumberOfStages
                    ' D11 is the shorter parent length and D22 the longer. Offsets are laid out on
                    ' the shorter strut and then scaled onto the longer one.
                    Dim D1 As Double = Node_Distance(FourND(iD1), FourND(iD2))
                    Dim D2 As Double = Node_Distance(FourND(iR11), FourND(iR12))
                    Dim D11 As Double = Math.Min(D1, D2)
                    Dim D22 As Double = Math.Max(D1, D2)
                    Dim LA As List(Of Double)
                    ' LA is a sorted list of offsets from 0 to D11, symmetric about D11/2.
                    LA = GenerateType1IntervalsOnElement(D11, LU)




                    CountDiags = Math.Round((LA.Count - 1) / 2)
                    Dim LA2 As New List(Of Double)
                    LA2.AddRange(LA)
                    ' Scaling by D22/D11 places each LA2 offset at the same fraction of the longer
                    ' strut as the matching LA offset on the shorter one. Example: D11=10, D22=15
                    ' and LA=[0,2,5,8,10] give LA2=[0,3,7.5,12,15].
                    Dim kly As Double = D22 / D11
                    ListMultiplyByVal(LA2, kly)
                    Dim Tag_1 As String = S1.Tag
                    Dim Tag_2 As String = S2.Tag
                    ' Tag_1 always names the shorter strut, so LA offsets go to it and LA2 offsets
                    ' go to the longer one.
                    If D2 < D1 Then
                        Tag_2 = S1.Tag
                        Tag_1 = S2.Tag

                    End If
                    ' CountVV walks the offset index. Each pass adds a diagonal from point c on
                    ' the shorter strut to c+1 on the longer, a vertical at c+1, a return diagonal
                    ' to c+2 on the shorter, and a vertical at c+2, then steps back by one.
                    CountVV = -1
                    Dim iLast As Integer = LA.Count - 1
                    ' With five offsets (iLast=4) the loop yields zigzag diagonals 0-1, 1-2, 2-3
                    ' and 3-4, and verticals at 1, 2 and 3. Verticals are never placed at the
                    ' first or last offset, and a single offset creates no member.
                    For i = 0 To iLast
                        CountVV += 1
                        If CountVV >= iLast Then Exit For

                        S3 = New Strut3DD(True, P3)
                        S3.GENERALTYPE = 3
                        S3.Name = "DIAG-" & S1.Name & "-" & S2.Name & CountVV
                        S3.StartConnectionItemTag = Tag_1
                        S3.OFFset1 = LA(CountVV)
                        S3.EndConnectionItemTag = Tag_2
                        S3.OFFset2 = LA2(CountVV + 1)
                        S3.SetActiveState(MyN, iStages, True)

                        S3.UseWaleN1 = False
                        S3.UseWaleN2 = False
                        S3.SP_Index = SEC
                        S3.OffsetFromEnd = IsOTHERSTART
                        P3.Struts3D.Add(S3)

                        CountVV += 1
                        If CountVV >= iLast Then Exit For
                        S3 = New Strut3DD(True, P3)
                        S3.GENERALTYPE = 3
                        S3.Name = "V-" & S1.Name & "-" & S2.Name & CountVV
                        S3.StartConnectionItemTag = Tag_2
                        S3.OFFset1 = LA2(CountVV)
                        S3.EndConnectionItemTag = Tag_1
                        S3.OFFset2 = LA(CountVV)
                        S3.SetActiveState(MyN, iStages, True)

                        S3.UseWaleN1 = False
                        S3.UseWaleN2 = False
                        S3.SP_Index = SEC
                        S3.OffsetFromEnd = IsOTHERSTART
                        P3.Struts3D.Add(S3)
                        ' The return diagonal is still added when it ends exactly on the last
                        ' offset.
                        If (CountVV + 1) > iLast Then Exit For
                        S3 = New Strut3DD(True, P3)
                        S3.GENERALTYPE = 3
                        S3.Name = "DIAG-" & S1.Name & "-" & S2.Name & CountVV
                        S3.StartConnectionItemTag = Tag_2
                        S3.OFFset1 = LA2(CountVV)
                        S3.EndConnectionItemTag = Tag_1
                        S3.OFFset2 = LA(CountVV + 1)
                        S3.SetActiveState(MyN, iStages, True)

                        S3.UseWaleN1 = False
                        S3.UseWaleN2 = False
                        S3.SP_Index = SEC
                        S3.OffsetFromEnd = IsOTHERSTART
                        P3.Struts3D.Add(S3)

                        CountVV += 1
                        If CountVV >= iLast Then Exit For
                        S3 = New Strut3DD(True, P3)
                        S3.GENERALTYPE = 3
                        S3.Name = "V-" & S1.Name & "-" & S2.Name & CountVV
                        S3.StartConnectionItemTag = Tag_1
                        S3.OFFset1 = LA(CountVV)
                        S3.EndConnectionItemTag = Tag_2
                        S3.OFFset2 = LA2(CountVV)
                        S3.SetActiveState(MyN, iStages, True)

                        S3.UseWaleN1 = False
                        S3.UseWaleN2 = False
                        S3.SP_Index = SEC
                        S3.OffsetFromEnd = IsOTHERSTART
                        P3.Struts3D.Add(S3)
                        ' Stepping back by one makes the next pass's increment land on the offset
                        ' of this pass's last vertical, which is where the next diagonal starts.
                        CountVV = CountVV - 1

                    Next
            End Select
        End Sub
        ''' <summary>
        ''' Returns sorted offsets along tempL, symmetric about its midpoint, with a gap of Lu
        ''' beside the midpoint. The remaining half-length is split into equal parts of about Lu.
        ''' Example: tempL=10 and Lu=3 give [0, 2, 5, 8, 10].
        ''' </summary>
        Public Shared Function GenerateType1IntervalsOnElement(ByRef tempL As Double, ByRef Lu As Double) As List(Of Double)

            Dim LX As Double = tempL / 2

            Dim LA As New List(Of Double)
            LA.Add(LX)
            LX -= Lu
            ' If less than 0.1*Lu would remain below the point one Lu from the middle, only the
            ' midpoint is returned, without 0 or tempL.
            If LX > (0.1 * Lu) Then
                LA.Add(LX)
            Else
                Return LA
            End If


            ' The assignment converts LX/Lu to Integer by rounding, not truncating; kF is the
            ' number of equal parts that [0, LX] is divided into. Only points strictly below LX
            ' are added, since LX is already in the list.
            Dim kF As Integer = LX / Lu
            Dim tY As Double
            ' When kF is 0 no subdivision is added; 0 is inserted later, so the gap between 0 and
            ' LX can be smaller than Lu.
            If kF > 0 Then

                For k = 0 To kF
                    tY = Math.Round(k * LX / kF, 5)
                    If tY < Math.Round(LX, 5) Then
                        LA.Add(tY)

                    End If
                Next
            End If

            ' After sorting, the last entry is the midpoint tempL/2. Each lower point is mirrored
            ' across it, which adds the upper half in descending order until the final sort.
            LA.Sort()
            kF = LA.Count - 1

            For k = kF - 1 To 0 Step -1
                tY = LA(kF) + (LA(kF) - LA(k))

                LA.Add(tY)


            Next
            ' This is an exact comparison with 0, so 0 is not added again if the subdivision
            ' already produced it.
            If LA.Contains(0) = False Then
                LA.Insert(0, 0)

            End If
            kF = LA.Count - 1
            LA.Sort()


            ' The mirror of 0 is tempL. tempL is appended only when the largest point falls short
            ' of it at 3 decimals, which happens when 0 was absent before mirroring.
            If Math.Round(LA(kF), 3) < Math.Round(tempL, 3) Then LA.Add(tempL)
            Return LA

        End Function
        ''' <summary>
        ''' Returns the P3.Struts3D indexes of struts that reached the prestress call. A strut is
        ''' skipped if its first active stage is 0 or below, it is not GENERALTYPE 0 or 2, or its
        ''' wale, wall perimeter, wall segment or support cannot be resolved. Being listed does not
        ''' mean a prestress was written.
        ''' </summary>
        Public Shared Function AssignStrut3DprestressesFromModel(ByRef P3 As Project3D_Deep, ByRef SET_MODE As Integer, Optional ByVal MaxPercentRatio As Double = 0.5) As List(Of Integer)
            Dim IndexList As New List(Of Integer)

            Dim nST As Integer = P3.MaxNumberOfStages
            Dim index As Integer = -1
            For Each s3 As Strut3DD In P3.Struts3D

                index += 1
                Dim iFirstActive As Integer = s3.GetFirstActiveStage(nST)
                If iFirstActive <= 0 Then Continue For
                Dim w As WaleSegment = Nothing
                Dim w2 As WaleSegment = Nothing
                Dim WaleIndex As Integer = -1
                ' GENERALTYPE 0 struts bear on two wales and GENERALTYPE 2 struts on one. For any
                ' other type w stays Nothing and the strut is skipped.
                Select Case s3.GENERALTYPE
                    Case 0
                        w = WaleSegment.ReturnFromTag(P3.WaleSegments, s3.WL1_TAG)
                        w2 = WaleSegment.ReturnFromTag(P3.WaleSegments, s3.WL2_TAG)

                    Case 2
                        w = WaleSegment.ReturnFromTag(P3.WaleSegments, s3.WL1_TAG)

                End Select
                If w Is Nothing Then Continue For
                WaleIndex = WaleSegment.ReturnIndexFromTag(P3.WaleSegments, w.Tag)


                Dim iWP As Integer = w.WP_Index
                If iWP < 0 Then Continue For
                Dim iWS As Integer = w.WS_Index
                If iWS < 0 Then Continue For
                ' The wale's wall segment gives the design-section index, and the wale's SP_Index
                ' picks the support within that section. An out-of-range index throws, and the
                ' strut is then skipped.
                Dim WS As WallSegment = P3.WallPerimeters(iWP).SEGS(iWS)
                Dim iDS As Integer = WS.GetDSindex(P3.WallPerimeters(iWP))
                Dim iSup As Integer = w.SP_Index
                Dim Sup As Support
                Try
                    Sup = P3.DesignSections(iDS).Supports(iSup)
                Catch ex As Exception
                    Continue For
                End Try

                If Sup Is Nothing Then Continue For
                Dim ps As WallPerimeter = P3.WallPerimeters(iWP)
                ' Strut and wale angles are horizontal and in radians; only their difference is
                ' used, normalized to (-π, π].
                Dim AngS As Double = FindAnglefromX(s3.PT(0), s3.PT(1))
                Dim AngW1 As Double
                Dim AngW2 As Double = 0
                Dim Tinfo As String = ""

                AngW1 = w.GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters)
                ' This is the tributary wale length carried by this strut. The strut's list index
                ' is passed so that its own fixity point can be found.
                Dim w1Space As Double = GetStrut3DTributarySpacingForWaleSegment(w, WaleIndex, iFirstActive, s3, P3, index)

                ' A single-wale strut keeps angle 0 and spacing 0 for the second wale, so that
                ' estimate drops out in the next call.
                Dim w2Space As Double = 0
                Dim iw2 As Integer
                If w2 IsNot Nothing Then
                    AngW2 = w2.GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters)
                    iw2 = WaleSegment.ReturnIndexFromTag(P3.WaleSegments, w2.Tag)
                    w2Space = GetStrut3DTributarySpacingForWaleSegment(w2, iw2, iFirstActive, s3, P3, index)
                End If
                Dim W1A As Double = AngW1 - AngS
                Dim W2A As Double = AngW2 - AngS
                W1A = NormalizeAngle(W1A)
                If w2 IsNot Nothing Then W2A = NormalizeAngle(W2A)
                AssignStrut3DprestressFromModel(s3, Sup, nST, W1A, w1Space, W2A, w2Space, SET_MODE, MaxPercentRatio)
                IndexList.Add(index)

            Next
            Return IndexList


        End Function

        ''' <summary>
        ''' Reads the prestress of the support's first active, prestressed stage and divides it by
        ''' S2.S to get a value per unit length of wale. Each wale then gives that value /
        ''' |sin(angle)| × tributary spacing. Example: prestress 100 with S=2, plus wales at 90°
        ''' (spacing 4) and 30° (spacing 3), give 200 and 300, so 200 is set.
        ''' </summary>
        Public Shared Sub AssignStrut3DprestressFromModel(ByRef S3 As Strut3DD, ByRef S2 As Support, ByRef nST As Integer, ByRef angW1 As Double, ByRef spaceW1 As Double, ByRef angW2 As Double, ByRef spaceW2 As Double, ByRef SET_MODE As Integer, Optional ByVal MaxPercentRatio As Double = 0.5)

            Dim RR1 As Double = Math.Abs(S2.Rmax)
            Dim PR As Double = 0
            Dim IsOK As Boolean = False
            Dim fW1 As Double = 0
            For i = 0 To S2.IsActive.GetUpperBound(0)
                If S2.IsActive(i) = True Then
                    If S2.IsPrestressed(i) = True Then
                        PR = S2.Prestress(i)
                        IsOK = True
                        Exit For
                    End If
                End If
            Next
            ' If the support has no active prestressed stage, the strut is left unchanged.
            If IsOK = False Then
                Exit Sub
            End If
            Dim iFirstActive As Integer = S3.GetFirstActiveStage(nST)
            If iFirstActive < 0 Then Exit Sub
            fW1 = PR / S2.S
            ' SET_MODE 1 makes the per-length value negative and later scales the result by
            ' MaxPercentRatio. The stored prestress is the absolute value in both modes.
            If SET_MODE = 1 Then fW1 = -Math.Abs(PR) / S2.S


            Dim Fx1 As Double
            Dim Fx2 As Double
            ' A wale whose sine rounds to 0 at 3 decimals runs parallel to the strut, so its
            ' estimate stays 0.
            If Math.Round(Math.Sin(angW1), 3) <> 0 Then

                Fx1 = (fW1 / Math.Abs(Math.Sin(angW1))) * spaceW1

            End If
            If Math.Round(Math.Sin(angW2), 3) <> 0 Then
                Fx2 = (fW1 / Math.Abs(Math.Sin(angW2))) * spaceW2
            End If
            ' The smaller of the two nonzero waler estimates governs.
            Dim F3 As Double = If(Fx1 = 0, Fx2, If(Fx2 = 0, Fx1, Math.Min(Fx1, Fx2)))
            If SET_MODE = 1 Then F3 *= MaxPercentRatio

            ' A force that rounds to 0 leaves the strut unchanged, including any stages that are
            ' already prestressed.
            If Math.Round(F3, 3) = 0 Then Exit Sub
            ' Rounds to one decimal fewer than the project's RoundF, never below 0 decimals; for
            ' example, RoundF=2 rounds 123.456 to 123.5.
            F3 = Math.Round(F3, Math.Max(Project3D.GeneralInfo.RoundF - 1, 0))
            ' The prestress goes only on the strut's first active stage, whose stage properties
            ' are created if absent.
            Dim s As SupportStageProperties = S3.GetStageProperties(iFirstActive)
            If s Is Nothing Then
                s = New SupportStageProperties
                s.MyN = iFirstActive
                s.IsPrestressed = True
                s.Prestress = Math.Abs(F3)
                S3.AddNewStageProperties(iFirstActive, s)

            Else
                s.IsPrestressed = True
                s.Prestress = Math.Abs(F3)

            End If

            ' Every other stage record loses its prestress, so the strut ends up prestressed at a
            ' single stage.
            For Each s1 As SupportStageProperties In S3.StageProperties
                If s1.MyN <> iFirstActive Then
                    s1.IsPrestressed = False
                    s1.Prestress = 0

                End If
            Next

        End Sub

        ''' <summary>
        ''' Returns the length of wale w1 carried by this strut: the span between midpoints to its
        ''' neighbouring fixity points, or -1 if none belongs to the strut. No return type is
        ''' declared, so the result comes back as Object.
        ''' </summary>
        Public Shared Function GetStrut3DTributarySpacingForWaleSegment(ByRef w1 As WaleSegment, ByRef w1Index As Integer, ByRef MyN1 As Integer, ByRef S3 As Strut3DD, ByRef P3 As Project3D_Deep, ByRef iS3 As Integer)

            Dim AF1 As New List(Of WalerFixityHelper)
            Dim R1 As New MyXML_Result
            Dim iWstart As Integer = w1.StartWalerIndex
            Dim iWEnd As Integer = w1.EndWalerIndex

            Dim iStart1 As Integer = iWstart
            Dim iEnd1 As Integer = iWEnd
            Dim IsConnected As Boolean = False
            ' The wale counts as connected when either end is extended, unless it connects to a
            ' bracing line.
            If w1.ExtendWalerEndType > 0 Or w1.ExtendWalerStartType > 0 Then
                IsConnected = True

            End If

            If w1.ConnectToBracingLine Then IsConnected = False

            If IsConnected = True Then
                IsConnected = True


            End If
            ' For an unconnected wale, an end loaded from the previous waler gets index -3, which
            ' routes the call to the free-ends fixity builder below.
            If IsConnected = False Then
                If w1.StartConnectionIsLoadedFromPreviousWaler = True Then iWstart = -3
                If w1.EndConnectionIsLoadedFromPreviousWaler = True Then iWEnd = -3

                iStart1 = iWstart
                iEnd1 = iWEnd
            Else
                iStart1 = w1.GetStartWalerIndex(P3.WaleSegments)
                iEnd1 = w1.GetStartWalerIndex(P3.WaleSegments)
                If iStart1 = w1.StartWalerIndex Then
                    If w1.StartConnectionIsLoadedFromPreviousWaler = True Then iWstart = -3
                End If
                If iEnd1 = w1.EndWalerIndex Then
                    If w1.EndConnectionIsLoadedFromPreviousWaler = True Then iWEnd = -3
                End If

            End If

            Dim iE As Integer = -1
            Dim [iN] As Integer = -1
            Dim distanceS As Double
            ' Only connected wales look up the position indexes of their start and end points and
            ' the start distance. Otherwise these stay -1 and distanceS stays 0.
            If IsConnected = True Then
                iE = w1.PositionIndexStartPoint(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, , distanceS)
                [iN] = w1.PositionIndexENDPoint(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments)
                iE = iE
                [iN] = [iN]
            End If
            ' Any negative end index, including -3, selects the free-ends fixity builder;
            ' otherwise the regular builder is used.
            If iWstart < 0 Or iWEnd < 0 Then
                AF1 = w1.SetWalerBeamFixitySetsFreeEnds(MyN1, False, R1, w1Index, iWstart, iWEnd, P3, IsConnected, iStart1, iEnd1, distanceS, iE, [iN])

            Else
                AF1 = w1.SetWalerBeamFixitySets(MyN1, w1Index, P3, IsConnected, iWstart, iStart1, distanceS, iE, [iN])
            End If

            ' The strut's own fixity point is the first entry with typ3 = 0 whose N_SP equals the
            ' strut's position in P3.Struts3D.
            Dim AfIndex As Integer = -1
            For i = 0 To AF1.Count - 1
                If AF1(i).typ3 = 0 Then
                    If AF1(i).N_SP = iS3 Then
                        AfIndex = i
                        Exit For
                    End If

                End If
            Next
            If AfIndex < 0 Then
                Return -1
            Else
                Dim L As Double = w1.ReturnLength(P3, False)
                Dim IsStart, IsEnd As Boolean
                IsStart = False
                IsEnd = False
                ' IsStart and IsEnd mark whether any fixity point lies at the wale's start (0) or
                ' end (L), to 6 decimals. An end index of -4 also sets the flag.
                For i = 0 To AF1.Count - 1
                    If Math.Round(AF1(i).LS3, 6) = 0 Then IsStart = True
                    If Math.Round(AF1(i).LS3, 6) = Math.Round(L, 6) Then IsEnd = True

                Next

                If w1.StartWalerIndex = -4 Then IsStart = True
                If w1.EndWalerIndex = -4 Then IsEnd = True

                ' List neighbours are treated as neighbours along the wale. The strut's share runs
                ' from the midpoint with the previous entry to the midpoint with the next, or to 0
                ' and L at the list ends. Example: L=10, points at 2, 5 and 9, and the strut at 5
                ' give 3.5 to 7, so the spacing is 3.5.
                Dim x1 As Double = 0
                Dim x2 As Double = AF1(AfIndex).LS3
                Dim D1 As Double = 0
                If AfIndex > 0 Then
                    D1 = ((AF1(AfIndex - 1).LS3 + x2) / 2)
                Else
                    D1 = 0
                End If

                Dim d2 As Double = L
                If AfIndex < AF1.Count - 1 Then
                    d2 = ((x2 + AF1(AfIndex + 1).LS3) / 2)
                Else
                    d2 = L

                End If

                ' When the start is marked, a strut at the first entry gets no length toward the
                ' start. Example: StartWalerIndex=-4, points at 2, 5 and 9, and the strut at 2
                ' give 2 to 3.5, so the spacing is 1.5.
                If IsStart = True Then
                    If AfIndex = 0 Then
                        D1 = x2
                    End If
                End If
                If IsEnd = True Then
                    If AfIndex = AF1.Count - 1 Then
                        d2 = x2
                    End If
                End If
                x1 = d2 - D1
                ' A negative span is clamped to 0.
                If x1 < 0 Then x1 = 0

                Return x1

            End If

        End Function
        ''' <summary>
        ''' Shifts the angle by whole turns into (-π, π]; for example, 4 becomes about -2.283 and -π
        ''' becomes π.
        ''' </summary>
        Private Shared Function NormalizeAngle(angle As Double) As Double

            While angle > Math.PI
                angle -= 2 * Math.PI
            End While

            While angle <= -Math.PI
                angle += 2 * Math.PI
            End While

            Return angle

        End Function

    End Class

    Partial Public Class SOEsectionTemporary

        ''' <summary>
        ''' Support elevations, highest first after GenerateFromBasicInfo. Each entry pairs with the
        ''' same index in SUP_ELEXC, the excavation elevation reached for that support.
        ''' </summary>
        Public SUP_EL As New List(Of Double)
        Public SUP_ELEXC As New List(Of Double)

        ''' <summary>
        ''' Ground and final excavation elevations of the section. Supports are generated only when
        ''' their difference exceeds the cantilever height.
        ''' </summary>
        Public EL_GROUND As Double
        Public EL_EXC As Double

        Public x As Double
        Public y As Double
        Public xLocal As Double
        Public yLocal As Double
        Public WallitemTag As String
        Public WallitemIndex As Integer

        ''' <summary>
        ''' Rebuilds both lists. The first support sits D_EXC above the excavation level CANT_EXC
        ''' below ground, and further supports follow every SUP_H. Example: ground 100, excavation
        ''' 90, CANT_EXC 3, SUP_H 3 and D_EXC 0.5 give supports 97.5, 94.5 and 91.5 at excavation
        ''' levels 97, 94 and 91.
        ''' </summary>
        Public Sub GenerateFromBasicInfo(ByRef CANT_EXC As Double, ByRef SUP_H As Double, ByRef D_EXC As Double, ForceFromBottom As Boolean)
            SUP_EL.Clear()
            SUP_ELEXC.Clear()

            Dim EL_H As Double = EL_GROUND - EL_EXC
            ' With no depth beyond the cantilever, both lists stay empty.
            If EL_H <= CANT_EXC Then Exit Sub
            Dim e1 As Double = Math.Round(EL_GROUND - CANT_EXC + D_EXC, 3)

            Dim HeX As Double = Math.Round(EL_GROUND - CANT_EXC, 3)
            SUP_EL.Add(e1)
            SUP_ELEXC.Add(HeX)
            If Not ForceFromBottom Then
                ' Steps down while the next excavation level stays above EL_EXC; a level exactly
                ' at EL_EXC is not added.
                Do While HeX >= EL_EXC
                    HeX += -SUP_H
                    e1 += -SUP_H
                    If HeX > EL_EXC Then
                        SUP_EL.Add(Math.Round(e1, 3))
                        SUP_ELEXC.Add(Math.Round(HeX, 3))
                    End If

                Loop
            Else
                ' Bottom-up, supports start SUP_H above the final excavation and step up while not
                ' above the first excavation level. The same example gives 97.5, 96 and 93 at
                ' levels 97, 95.5 and 92.5.
                Dim lastExc As Double = SUP_ELEXC(0)

                e1 = EL_EXC + SUP_H
                Do While e1 <= lastExc
                    HeX = (e1 - D_EXC)
                    SUP_EL.Add(Math.Round(e1, 3))
                    SUP_ELEXC.Add(Math.Round(HeX, 3))
                    e1 += SUP_H
                Loop
                ' Each list is sorted and then reversed, which leaves it in descending order.
                SUP_EL.Sort()
                SUP_ELEXC.Sort()

                SUP_EL.Reverse()
                SUP_ELEXC.Reverse()
            End If


        End Sub

        ''' <summary>
        ''' Appends SOE's support levels that lie at least CANT_SUP_MIN below this ground and more
        ''' than D_SUP_EXC_MIN above this excavation, without clearing first. Example: ground 100,
        ''' excavation 90 and minimums 2 and 1 keep 97.5 and 94.5 but drop 98.5 and 90.8.
        ''' </summary>
        Public Sub GenerateLevelsFromPreferredElevations(ByRef SOE As SOEsectionTemporary, ByRef CANT_SUP_MIN As Double, ByRef D_SUP_EXC_MIN As Double)
            For k = 0 To SOE.SUP_EL.Count - 1
                Dim cantSup As Double = EL_GROUND - SOE.SUP_EL(k)
                If cantSup < CANT_SUP_MIN Then Continue For

                Dim ExcH As Double = SOE.SUP_EL(k) - EL_EXC
                If ExcH <= D_SUP_EXC_MIN Then Continue For
                SUP_EL.Add(SOE.SUP_EL(k))

                SUP_ELEXC.Add(SOE.SUP_ELEXC(k))
            Next

        End Sub
        ''' <summary>
        ''' Exact, order-sensitive comparison of support elevations; excavation levels are not
        ''' compared.
        ''' </summary>
        Public Shared Function SectionSupportElevationsMatch(ByRef S1 As SOEsectionTemporary, ByRef S2 As SOEsectionTemporary) As Boolean
            If S1.SUP_EL.Count <> S2.SUP_EL.Count Then Return False
            For k = 0 To S1.SUP_EL.Count - 1
                If S1.SUP_EL(k) <> S2.SUP_EL(k) Then Return False
            Next
            Return True
        End Function
        ''' <summary>
        ''' Returns the last index of the unbroken run of sections after iStart whose elevations
        ''' equal those of SL(iStart). It returns -1 if the next section already differs, or if
        ''' iStart is invalid or the last entry. Example: elevation lists A, A, A, B with iStart 0
        ''' give 2.
        ''' </summary>
        Public Shared Function ReturnMatchingIndex(ByRef SL As List(Of SOEsectionTemporary), ByRef iStart As Integer) As Integer
            If SL Is Nothing Then Return -1
            If SL.Count = 0 Then Return -1
            Dim il As Integer = SL.Count - 1
            If iStart >= il Then Return -1
            If iStart < 0 Then Return -1
            Dim iResult As Integer = -1
            For i = iStart + 1 To il
                If SectionSupportElevationsMatch(SL(iStart), SL(i)) Then
                    iResult = i
                Else
                    Return iResult
                End If
            Next
            Return iResult

        End Function
        ''' <summary>
        ''' Index of the first section with at least one support, or -1.
        ''' </summary>
        Public Shared Function FindFirstItemWithSupports(ByRef SL As List(Of SOEsectionTemporary)) As Integer
            If SL Is Nothing Then Return -1
            If SL.Count = 0 Then Return -1
            For I = 0 To SL.Count - 1
                If SL(i).SUP_EL.Count > 0 Then Return i
            Next
            Return -1

        End Function
        ''' <summary>
        ''' True when the counts match and each value lies within TOL_ELEV of this section's SUP_EL
        ''' at the same position.
        ''' </summary>
        Public Function SupportElevationsMatchWithinTolerance(ByRef EL_SUP As List(Of Double), ByRef TOL_ELEV As Double) As Boolean
            If Not (EL_SUP.Count = SUP_EL.Count) Then Return False

            For j = 0 To SUP_EL.Count - 1
                If Not VAL_IsWithinTolerance(EL_SUP(j), SUP_EL(j), TOL_ELEV) Then Return False
            Next
            Return True
        End Function
        ''' <summary>
        ''' Scans i1 to i2 inclusive for the highest EL_GROUND. Ties keep the earliest index, and
        ''' both indexes must be valid in SL.
        ''' </summary>
        Public Shared Function ReturnSectionIndexWithMaxEL(ByRef SL As List(Of SOEsectionTemporary), ByRef i1 As Integer, ByRef i2 As Integer) As Integer
            Dim MAxIndex As Integer = i1
            Dim maxEL As Double = SL(i1).EL_GROUND
            For i = i1 To i2
                If SL(i).EL_GROUND > maxEL Then
                    MAxIndex = i
                    maxEL = SL(i).EL_GROUND
                End If
            Next

            Return MAxIndex

        End Function
        ''' <summary>
        ''' Ground elevation of the highest section in the range.
        ''' </summary>
        Public Shared Function ReturnSectionMaxGroundEL(ByRef SL As List(Of SOEsectionTemporary), ByRef i1 As Integer, ByRef i2 As Integer) As Double

            Dim i As Integer = ReturnSectionIndexWithMaxEL(SL, i1, i2)
            Return SL(i).EL_GROUND

        End Function

    End Class
End Module
End Namespace
