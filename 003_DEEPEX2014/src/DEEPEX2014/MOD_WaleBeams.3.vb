' Stores wale beams as per-stage input and result arrays, and moves them between the text file
' format, copies and the supports that carry them. WalebeamsToString and WalebeamsFromString write
' and read a start header, the upper list index, each beam's own text and an end marker.
' WriteWalebeamResults and ReadwalebeamResults do the same for result tables, and the writer pairs
' each beam with a wale section by its Index. WaleBeam_AddNew and DeleteWaleBeam keep the
' supports' WaleBeamIndex and WaleBeamIndexEnd pointing at positions in the design section's
' WaleBeams list, so a deletion shifts later positions down. The input arrays P and IsActive share
' one upper bound, which copy and AddStage treat as the beam's last stage.
Imports DEEPEX2014.LineTherapy
Imports DEEPEX2014.XY_Fortran
Namespace DEEPEX2014
Partial Module MOD_WaleBeams

    ''' <summary>
    ''' Appends to e a header with the beam count, then the upper index on its own line, then one
    ''' results table per beam; for example, three beams give "(3)" and then 2. If MyW.Count throws,
    ''' as it does on a Nothing list, the header becomes a notice and -1 is written, so a reader
    ''' sees n &lt; 0 and reads no tables.
    ''' </summary>
    Public Sub WriteWalebeamResults(ByRef MyW As List(Of WaleBeam), ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef DS As DesignSection, ByRef wls As List(Of WaleSection))
        Dim i As Integer, n As Integer
        Dim S As String = Nothing
        Try
            n = MyW.Count - 1
            e = e & "* RESULTS FOR WALEBEAMS (" & n + 1 & ")" & vbCrLf
            e = e & n & vbCrLf
        Catch ex As Exception
            n = -1
            e = e & "* Walebeams do not exist, or results not available." & vbCrLf
            e = e & n & vbCrLf
        End Try
        If n < 0 Then Exit Sub
        For i = 0 To n
            ' Each beam is paired with the wale section at its own Index, not at its list
            ' position, so wls must hold an entry for every Index in use.
            WriteWalebeamResultsTable(MyW(i), DS, e, MyVER, D, S, wls(MyW(i).Index))
        Next
    End Sub
    ''' <summary>
    ''' Mirrors WriteWalebeamResults. The first line read is the header and is kept only in S, and
    ''' the second is converted to the upper index n. Tables are read by position into beams already
    ''' in MyW, so MyW must hold at least n + 1 beams before the call; nC is the read position
    ''' handed on to each table reader.
    ''' </summary>
    Public Sub ReadwalebeamResults(ByRef MyW As List(Of WaleBeam), ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)
        Dim i As Integer, n As Integer
        Dim S As String
        ReadFileLineAndResetN(e, nFILE, nC)
        S = GetTextToCharNew(e, nC, ControlChars.Cr)
        ReadFileLineAndResetN(e, nFILE, nC)
        n = GetTextToCharNew(e, nC, ControlChars.Cr)
        If n < 0 Then Exit Sub
        For i = 0 To n
            ReadWalebeamResultsTable(MyW(i), nC, e, MyVER, D, nFILE)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds WAB from text written by WalebeamsToString, starting at position n in e and leaving
    ''' n past the end marker. The first token is the start header and is discarded, and the second
    ''' is the upper index: -1 yields an empty list and 1 yields two beams. Each new beam parses its
    ''' own block and advances n itself, so the reads must follow the order of the writes.
    ''' </summary>
    Public Sub WalebeamsFromString(ByRef e As String, ByRef WAB As List(Of WaleBeam), ByRef DIVS As String, ByRef MyVER As Double, ByRef n As Integer, ByRef DS As DesignSection)
        Dim i, nW As Integer
        Dim S As String
        S = GetTextToCharNew(e, n)
        S = GetTextToCharNew(e, n)
        nW = S
        WAB.Clear()
        If nW >= 0 Then
            For i = 0 To nW
                WAB.Add(New WaleBeam)
                WAB(i).FromString(e, n, DIVS, MyVER)
            Next
        End If
        ' Consumes the end marker, so the caller continues at the next block.
        S = GetTextToCharNew(e, n)

    End Sub
    ''' <summary>
    ''' Writes the start header, the upper index (Count - 1, so -1 for an empty list), each beam's
    ''' text in list order and the end marker; WalebeamsFromString depends on exactly this sequence.
    ''' </summary>
    Public Function WalebeamsToString(ByRef WAB As List(Of WaleBeam), ByRef DIVS As String, MyVER As Double) As String
        Dim S As String, Ss As String
        Dim nW As Integer, i As Integer
        S = "*START DATA FOR ADDITIONAL WALE BEAMS" & vbCrLf
        nW = WAB.Count - 1
        S = S & nW & vbCrLf
        If nW >= 0 Then
            For i = 0 To nW
                Ss = WAB(i).ToString(DIVS, MyVER)
                S = S & Ss
            Next
        End If
        S = S & "*END DATA FOR ADDITIONAL WALE BEAMS" & vbCrLf

        WalebeamsToString = S
    End Function

    ''' <summary>
    ''' Appends a wale beam for support iSUP, active from stage iST to the last stage, and links it
    ''' to that support. The new beam's position equals the old count (Count - 1 + 1). That number
    ''' is also used in the name and is stored in the support's WaleBeamIndex or WaleBeamIndexEnd. x
    ''' is then chosen by support type, while z and Supportindex always come from the support.
    ''' </summary>
    Public Sub WaleBeam_AddNew(ByRef iST As Integer, ByRef iSUP As Integer, ByRef DS As DesignSection, ByRef Xnew As Double)
        Dim nbeams As Integer
        Dim xpole As Double, xnewpole As Double
        nbeams = DS.WaleBeams.Count - 1
        nbeams = nbeams + 1
        ' The constructor receives x = 0, so x stays 0 unless a branch below sets it.
        DS.WaleBeams.Add(New WaleBeam("Wale beam " & nbeams, iST, 0, iSUP, DS.GetNumberOfStages, 0.0, 0))
        xpole = DS.Supports(iSUP).X
        Select Case DS.Supports(iSUP).Type
            Case MOD_Supports.Support.TYPE_RAKER
                DS.WaleBeams(nbeams).x = DS.Supports(iSUP).X
                DS.WaleBeams(nbeams).z = DS.Supports(iSUP).Z
                ' A single wall applies when the right wall is off or the support's end wall index
                ' is below -1; the beam then attaches to the support's own wall.
                If (DS.UseRightWall = False) Or DS.Supports(iSUP).WallIndexEnd < -1 Then
                    DS.WaleBeams(nbeams).Wallindex = DS.Supports(iSUP).WallIndex
                    DS.Supports(iSUP).WaleBeamIndex = nbeams
                    If (DS.Supports(iSUP).Angle > 90) Then DS.WaleBeams(nbeams).x = DS.Staging(DS.WaleBeams(nbeams).Wallindex).MyWall.X
                Else
                    ' With two walls, the support's far end is found by stepping back Lfree along
                    ' the angle, given in degrees. Example: X = 10, Lfree = 8 and Angle = 0 give
                    ' 2. With Xnew = 3 the far end is 1 away against 7 for the support point, so
                    ' the beam goes to the end wall and WaleBeamIndexEnd is set.
                    xnewpole = xpole - DS.Supports(iSUP).Lfree * Math.Cos(DS.Supports(iSUP).Angle * Math.PI / 180)
                    If Math.Abs(xnewpole - Xnew) < Math.Abs(xpole - Xnew) Then
                        DS.WaleBeams(nbeams).Wallindex = DS.Supports(iSUP).WallIndexEnd
                        DS.Supports(iSUP).WaleBeamIndexEnd = nbeams
                    Else
                        DS.WaleBeams(nbeams).Wallindex = DS.Supports(iSUP).WallIndex
                        DS.Supports(iSUP).WaleBeamIndex = nbeams
                    End If
                    ' For rakers the left wall gives the wall's own X, while the right wall gives
                    ' the first right surface point of stage iST.
                    If DS.WaleBeams(nbeams).Wallindex = enumWall.LeftWALL Then
                        DS.WaleBeams(nbeams).x = DS.Staging(DS.WaleBeams(nbeams).Wallindex).MyWall.X
                    Else
                        DS.WaleBeams(nbeams).x = DS.Staging(enumWall.RightWall).S(iST).SurfaceR(0).X
                    End If
                End If
            ' Struts and slabs choose the wall the same way rakers do, but in the single-wall case
            ' x changes only when Angle exceeds 90.
            Case MOD_Supports.Support.Type_STRUT, MOD_Supports.Support.TYPE_SLAB
                If (DS.UseRightWall = False) Or DS.Supports(iSUP).WallIndexEnd < -1 Then
                    DS.WaleBeams(nbeams).Wallindex = DS.Supports(iSUP).WallIndex
                    DS.Supports(iSUP).WaleBeamIndex = nbeams
                    If (DS.Supports(iSUP).Angle > 90) Then
                        If DS.WaleBeams(nbeams).Wallindex = enumWall.LeftWALL Then
                            DS.WaleBeams(nbeams).x = DS.Staging(enumWall.LeftWALL).S(iST).SurfaceR(0).X
                        Else
                            DS.WaleBeams(nbeams).x = DS.Staging(enumWall.RightWall).S(iST).SurfaceR(0).X
                        End If
                    End If
                Else
                    xnewpole = xpole - DS.Supports(iSUP).Lfree * Math.Cos(DS.Supports(iSUP).Angle * Math.PI / 180)
                    If Math.Abs(xnewpole - Xnew) < Math.Abs(xpole - Xnew) Then
                        DS.WaleBeams(nbeams).Wallindex = DS.Supports(iSUP).WallIndexEnd
                        DS.Supports(iSUP).WaleBeamIndexEnd = nbeams
                    Else
                        DS.WaleBeams(nbeams).Wallindex = DS.Supports(iSUP).WallIndex
                        DS.Supports(iSUP).WaleBeamIndex = nbeams
                    End If
                    ' The mapping here is the reverse of the raker case: the left wall uses the
                    ' stage surface point and the right wall uses the wall's own X.
                    If DS.WaleBeams(nbeams).Wallindex = enumWall.LeftWALL Then
                        DS.WaleBeams(nbeams).x = DS.Staging(enumWall.LeftWALL).S(iST).SurfaceR(0).X
                    Else
                        DS.WaleBeams(nbeams).x = DS.Staging(enumWall.RightWall).MyWall.X
                    End If
                End If
            ' Fixed supports always attach to the support's own wall and move x to the stage
            ' surface only when Angle exceeds 90.
            Case MOD_Supports.Support.TYPE_FIXED
                DS.WaleBeams(nbeams).Wallindex = DS.Supports(iSUP).WallIndex
                DS.Supports(iSUP).WaleBeamIndex = nbeams
                If (DS.Supports(iSUP).Angle > 90) Then
                    If DS.WaleBeams(nbeams).Wallindex = enumWall.LeftWALL Then
                        DS.WaleBeams(nbeams).x = DS.Staging(enumWall.LeftWALL).S(iST).SurfaceR(0).X
                    Else
                        DS.WaleBeams(nbeams).x = DS.Staging(enumWall.RightWall).S(iST).SurfaceR(0).X
                    End If
                End If


            ' Tiebacks always attach to the support's own wall and always take x from the first
            ' surface point of stage iST on that side.
            Case MOD_Supports.Support.TYPE_TIEBACK
                DS.WaleBeams(nbeams).Wallindex = DS.Supports(iSUP).WallIndex
                DS.Supports(iSUP).WaleBeamIndex = nbeams
                If DS.WaleBeams(nbeams).Wallindex = enumWall.LeftWALL Then
                    DS.WaleBeams(nbeams).x = DS.Staging(enumWall.LeftWALL).S(iST).SurfaceR(0).X
                Else
                    DS.WaleBeams(nbeams).x = DS.Staging(enumWall.RightWall).S(iST).SurfaceR(0).X
                End If
        End Select
        DS.WaleBeams(nbeams).z = DS.Supports(iSUP).Z

        DS.WaleBeams(nbeams).Supportindex = iSUP


    End Sub

    ''' <summary>
    ''' Replaces the contents of WEL2 with new beams copied from WEL1 in order, so an empty WEL1
    ''' leaves WEL2 empty. Results are copied only when OptionCopyResults is set, through
    ''' WaleBeam.copy.
    ''' </summary>
    Public Sub CopyWaleBeams(WEL1 As List(Of WaleBeam), ByRef WEL2 As List(Of WaleBeam), ByRef OptionCopyResults As Boolean)
        Dim i As Integer, n As Integer

        WEL2.Clear()
        n = WEL1.Count - 1
        If n < 0 Then Exit Sub
        For i = 0 To n
            WEL2.Add(New WaleBeam)
            WEL1(i).copy(WEL1(i), WEL2(i), OptionCopyResults)
        Next
    End Sub

    ''' <summary>
    ''' Removes beam iW and renumbers the support links so they still point at the same beams. A
    ''' failed RemoveAt, such as one with an out-of-range iW, is ignored and the renumbering still
    ''' runs.
    ''' </summary>
    Public Sub DeleteWaleBeam(ByRef WEL As List(Of WaleBeam), ByRef iW As Integer, ByRef OptionCopyResults As Boolean, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
        Dim i As Integer

        Try
            WEL.RemoveAt(iW)
        Catch ex As Exception

        End Try
        ' Links to iW are cleared in a first pass before any decrement; otherwise a link to iW + 1
        ' would drop to iW and then be cleared too. Example: with beams 0 to 3 and iW = 1, a link
        ' to 1 becomes -1, a link to 3 becomes 2, and links to 0 or -1 stay as they are.
        Try
            For i = 0 To DS.Supports.Count - 1
                If DS.Supports(i).WaleBeamIndex = iW Then DS.Supports(i).WaleBeamIndex = -1
                If DS.Supports(i).WaleBeamIndexEnd = iW Then DS.Supports(i).WaleBeamIndexEnd = -1
            Next
            For i = 0 To DS.Supports.Count - 1
                If DS.Supports(i).WaleBeamIndex >= 0 Then
                    If DS.Supports(i).WaleBeamIndex > iW Then
                        DS.Supports(i).WaleBeamIndex -= 1
                    End If
                End If
                If DS.Supports(i).WaleBeamIndexEnd >= 0 Then
                    If DS.Supports(i).WaleBeamIndexEnd > iW Then
                        DS.Supports(i).WaleBeamIndexEnd -= 1
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
        Try
            ' Support lengths are rechecked against the left wall's stages after the links change,
            ' and any failure there is swallowed.
            Recheck_SupportLengths(DS.Supports, DS.Staging(enumWall.LeftWALL).S, DS.ProjectInfo, DS, P3)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Replaces the WaleSupports list with a single support set to defaults from MyI and named
    ''' "Wale support".
    ''' </summary>
    Public Sub CreateDefaultWaleSupports(ByRef MyI As ProjectInformation)
        WaleSupports.Clear()
        WaleSupports.Add(New WaleSupport)
        WaleSupports(0).SetDefault(MyI)
        WaleSupports(0).Name = "Wale support"

    End Sub

    Partial Public Class WaleBeam

        Public Name As String
        Public x As Double, z As Double
        Public tempXface As Double
        Public TypeUnbracedY As Integer
        Public LunbracedY As Double, LuserY As Double
        Public Ltotal As Double, Lx As Double
        Public nBeams As Integer
        Public Ntype As Double, Npercent As Double, Nuser As Double
        Public BaseType As Integer ' 1= Suport, 2= Reaction
        Public IsPointLoad As Boolean

        ''' <summary>
        ''' WriteWalebeamResults uses Index to pick the matching entry in its wale section list.
        ''' </summary>
        Public Index As Integer ' for dxf tables identifier


        Public WalerSectionType As Integer

        ' ----------- input data
        Public IsActive() As Boolean
        ''' <summary>
        ''' Compared with enumWall.LeftWALL and RightWall when x is placed; WaleBeam_AddNew sets it
        ''' from the support's WallIndex or WallIndexEnd.
        ''' </summary>
        Public Wallindex As Integer
        ''' <summary>
        ''' Position of the owning support in the design section's Supports list, set by
        ''' WaleBeam_AddNew.
        ''' </summary>
        Public Supportindex As Integer
        Public Angle As Double ' This is the angle of the picking tool creating the beam points

        ' INPUT *AND* RESULT DATA in vector form (one result per stage)
        Public Mxx() As Double
        ''' <summary>
        ''' The per-stage result arrays from here on are sized by ResetResults, separately from the
        ''' input arrays, and stay Nothing until it is called.
        ''' </summary>
        Public Myy() As Double
        ''' <summary>
        ''' Sized together with IsActive by ResetInputStages, so both run from stage 0 to the same
        ''' upper bound.
        ''' </summary>
        Public P() As Double ' input data= point load values, result = support reaction


        Public Vxx() As Double
        Public Vyy() As Double

        Public MyFS() As Double
        Public MxDL() As Double, MyDL() As Double

        Public MxLLsup() As Double, MyLLsup() As Double
        Public MxLLspan() As Double, MyLLspan() As Double
        Public PDL() As Double, PLL() As Double

        Public MxULT() As Double, MxALL() As Double
        Public MyULT() As Double, MyALL() As Double
        Public VxULT() As Double, VxALL() As Double
        Public VyULT() As Double, VyALL() As Double

        ''' <summary>
        ''' Two rows per stage, indexed 0 and 1, sized by ResetResults as (1, nSt).
        ''' </summary>
        Public SLCHECK(,) As Concrete_Check
        Public PULT() As Double, PALL() As Double

        Public iSTmaxCHK As Integer
        Public StressCheck() As Double
        Public StressCheckM() As Double
        Public StressCheckV() As Double
        Public StressCheckmax As Double
        Public StressCheckMmax As Double
        Public StressCheckVmax As Double

        Public MxxMax As Double
        Public MyyMax As Double, VxxMax As Double, VyyMax As Double, Pmax As Double
        Public MxxMaxGlobal As Double
        Public MyyMaxGlobal As Double, VxxMaxGlobal As Double, VyyMaxGlobal As Double, PmaxGlobal As Double
        Public StressCheckmaxGlobal As Double
        Public StressCheckMmaxGlobal As Double
        Public StressCheckVmaxGlobal As Double
        Public DetectPath As DetectionPath
        Public IsSlave As Boolean '11.06.2013

        Public LoadingString As String '20.02.2014
        ' axial strut data
        Public SupportOffset As Double

        ''' <summary>
        ''' Sizes P and IsActive to a single stage 0, so GetUpperBound and copy work on a fresh
        ''' beam; the result arrays stay unset.
        ''' </summary>
        Public Sub New()
            Name = " "
            ResetInputStages(0)
        End Sub
        ''' <summary>
        ''' Sets the name and position, sizes the inputs to stages 0 to nSt, then marks stages iST
        ''' through nSt active while earlier stages stay False. Example: iST = 2 and nSt = 4 leave
        ''' stages 0 and 1 inactive and stages 2 to 4 active.
        ''' </summary>
        Public Sub New(ByVal MyName As String, ByVal iST As Integer, ByRef iWall As Integer, ByRef iSup As Integer, ByRef nSt As Integer, ByRef Xnew As Double, ByVal Znew As Double)
            Name = MyName
            x = Xnew
            z = Znew
            Call ResetInputStages(nSt)
            Call Activatefrom(iST, nSt)
        End Sub

        ''' <summary>
        ''' ReDim Preserve keeps the values of stages already present. Added stages start as 0 and
        ''' False, and a smaller nSt drops the highest stages.
        ''' </summary>
        Public Sub ResetInputStages(ByVal nSt As Integer)
            ReDim Preserve P(nSt)
            ReDim Preserve IsActive(nSt)
        End Sub
        ''' <summary>
        ''' Reallocates every result array to stages 0 to nSt without Preserve, so all earlier
        ''' results are lost.
        ''' </summary>
        Public Sub ResetResults(ByVal nSt As Integer)
            ReDim Mxx(nSt)
            ReDim Myy(nSt)

            ReDim Vxx(nSt)
            ReDim Vyy(nSt)

            ReDim MyFS(nSt)

            ReDim MxDL(nSt)
            ReDim MyDL(nSt)

            ReDim MxLLspan(nSt)
            ReDim MyLLspan(nSt)

            ReDim MxLLsup(nSt)
            ReDim MyLLsup(nSt)

            ReDim PDL(nSt)
            ReDim PLL(nSt)
            ReDim MxULT(nSt)
            ReDim MxALL(nSt)
            ReDim MyULT(nSt)

            ReDim MyALL(nSt)

            ReDim VxULT(nSt)
            ReDim VxALL(nSt)
            ReDim VyULT(nSt)
            ReDim VyALL(nSt)
            ReDim PULT(nSt)
            ReDim PALL(nSt)

            ReDim StressCheck(nSt)
            ReDim StressCheckM(nSt)
            ReDim StressCheckV(nSt)
            ReDim SLCHECK(1, nSt)
        End Sub
        ''' <summary>
        ''' Gives the same sizes as the single-argument form but with Preserve, so results for
        ''' surviving stages are kept. SLCHECK can be preserved only because the stage count is its
        ''' last dimension.
        ''' </summary>
        Public Sub ResetResults(ByVal nSt As Integer, ByVal keepresults As Boolean)
            ReDim Preserve Mxx(nSt)
            ReDim Preserve Myy(nSt)


            ReDim Preserve Vxx(nSt)
            ReDim Preserve Vyy(nSt)

            ReDim Preserve MyFS(nSt)


            ReDim Preserve VxULT(nSt)
            ReDim Preserve VxALL(nSt)
            ReDim Preserve VyULT(nSt)
            ReDim Preserve VyALL(nSt)
            ReDim Preserve MxDL(nSt)
            ReDim Preserve MyDL(nSt)
            ReDim Preserve MxLLspan(nSt)
            ReDim Preserve MyLLspan(nSt)
            ReDim Preserve MxLLsup(nSt)
            ReDim Preserve MyLLsup(nSt)
            ReDim Preserve PDL(nSt)
            ReDim Preserve PLL(nSt)
            ReDim Preserve MxULT(nSt)
            ReDim Preserve MxALL(nSt)
            ReDim Preserve MyULT(nSt)
            ReDim Preserve MyALL(nSt)
            ReDim Preserve PULT(nSt)
            ReDim Preserve PALL(nSt)
            ReDim Preserve StressCheck(nSt)
            ReDim Preserve StressCheckM(nSt)
            ReDim Preserve StressCheckV(nSt)
            ReDim Preserve SLCHECK(1, nSt)
        End Sub

        ''' <summary>
        ''' Both bounds are inclusive and must lie within IsActive; when n1 &gt; n2 nothing changes.
        ''' </summary>
        Public Sub Activatefrom(ByVal n1 As Integer, ByVal n2 As Integer)
            Dim i As Integer
            For i = n1 To n2
                IsActive(i) = True
            Next
        End Sub
        Public Sub Deactivatefrom(ByVal n1 As Integer, ByVal n2 As Integer)
            Dim i As Integer
            For i = n1 To n2
                IsActive(i) = False
            Next
        End Sub
        ''' <summary>
        ''' Uses the upper bound of IsActive itself, so it follows the size set by the last
        ''' ResetInputStages call.
        ''' </summary>
        Public Sub ActivateAll()
            Dim i As Integer
            Dim nSt As Integer

            nSt = IsActive.GetUpperBound(0)
            For i = 0 To nSt
                IsActive(i) = True
            Next
        End Sub
        Public Sub DeactivateAll()
            Dim i As Integer
            Dim nSt As Integer

            nSt = IsActive.GetUpperBound(0)
            For i = 0 To nSt
                IsActive(i) = False
            Next
        End Sub

        ''' <summary>
        ''' Copies input fields and per-stage inputs from W1 into W2 over W1's stage count, resizing
        ''' W2's inputs first so the loop stays in range. Only the arguments are read, not the
        ''' instance the method is called on.
        ''' </summary>
        Public Sub copy(ByRef W1 As WaleBeam, ByRef W2 As WaleBeam, ByVal OptionCopyResults As Boolean)
            Dim nSt As Integer, iSt As Integer

            nSt = W1.IsActive.GetUpperBound(0)

            Call W2.ResetInputStages(nSt)
            W2.x = W1.x
            W2.Name = W1.Name

            W2.z = W1.z
            W2.BaseType = W1.BaseType
            W2.IsPointLoad = W1.IsPointLoad

            W2.Index = W1.Index

            W2.Angle = W1.Angle

            W2.Wallindex = W1.Wallindex
            W2.Supportindex = W1.Supportindex

            W2.Ntype = W1.Ntype
            W2.Nuser = W1.Nuser
            W2.Npercent = W1.Npercent

            W2.LunbracedY = W1.LunbracedY
            W2.Ltotal = W1.Ltotal
            W2.Lx = W1.Lx
            W2.LuserY = W1.LuserY
            W2.tempXface = W1.tempXface

            W2.WalerSectionType = W1.WalerSectionType
            W2.TypeUnbracedY = W1.TypeUnbracedY
            W2.SupportOffset = W1.SupportOffset

            For iSt = 0 To nSt
                W2.IsActive(iSt) = W1.IsActive(iSt)
                W2.P(iSt) = W1.P(iSt)

            Next


            ' W2's result arrays are cleared and sized to W1's stage count before copying. Any
            ' exception, such as from W1 results that were never sized, ends the copy silently and
            ' leaves the rest of W2's results at their defaults.
            If OptionCopyResults Then
                W2.ResetResults(nSt)
                Try
                    W2.iSTmaxCHK = W1.iSTmaxCHK
                    W2.StressCheckmax = W1.StressCheckmax
                    W2.StressCheckMmax = W1.StressCheckMmax
                    W2.StressCheckVmax = W1.StressCheckVmax

                    W2.MxxMax = W1.MxxMax
                    W2.MyyMax = W1.MyyMax
                    W2.VxxMax = W1.VxxMax
                    W2.VyyMax = W1.VyyMax
                    W2.Pmax = W1.Pmax

                    W2.MxxMaxGlobal = W1.MxxMaxGlobal
                    W2.MyyMaxGlobal = W1.MyyMaxGlobal
                    W2.VxxMaxGlobal = W1.VxxMaxGlobal
                    W2.VyyMaxGlobal = W1.VyyMaxGlobal
                    W2.PmaxGlobal = W1.PmaxGlobal
                    W2.StressCheckmaxGlobal = W1.StressCheckmaxGlobal
                    W2.StressCheckMmaxGlobal = W1.StressCheckMmaxGlobal
                    W2.StressCheckVmaxGlobal = W1.StressCheckVmaxGlobal
                    For iSt = 0 To nSt

                        W2.Mxx(iSt) = W1.Mxx(iSt)
                        W2.Myy(iSt) = W1.Myy(iSt)

                        W2.Vxx(iSt) = W1.Vxx(iSt)
                        W2.Vyy(iSt) = W1.Vyy(iSt)

                        W2.MyFS(iSt) = W1.MyFS(iSt)

                        W2.MxDL(iSt) = W1.MxDL(iSt)
                        W2.MyDL(iSt) = W1.MyDL(iSt)


                        W2.MxLLspan(iSt) = W1.MxLLspan(iSt)
                        W2.MyLLspan(iSt) = W1.MyLLspan(iSt)

                        W2.MxLLsup(iSt) = W1.MxLLsup(iSt)
                        W2.MyLLsup(iSt) = W1.MyLLsup(iSt)

                        W2.PDL(iSt) = W1.PDL(iSt)
                        W2.PLL(iSt) = W1.PLL(iSt)

                        W2.MxULT(iSt) = W1.MxULT(iSt)
                        W2.MxALL(iSt) = W1.MxALL(iSt)
                        W2.MyULT(iSt) = W1.MyULT(iSt)
                        W2.MyALL(iSt) = W1.MyALL(iSt)
                        W2.VxULT(iSt) = W1.VxULT(iSt)
                        W2.VxALL(iSt) = W1.VxALL(iSt)
                        W2.VyULT(iSt) = W1.VyULT(iSt)
                        W2.VyALL(iSt) = W1.VyALL(iSt)
                        W2.PULT(iSt) = W1.PULT(iSt)
                        W2.PALL(iSt) = W1.PALL(iSt)

                        W2.StressCheck(iSt) = W1.StressCheck(iSt)
                        W2.StressCheckM(iSt) = W1.StressCheckM(iSt)
                        W2.StressCheckV(iSt) = W1.StressCheckV(iSt)
                        W2.SLCHECK(0, iSt) = W1.SLCHECK(0, iSt)
                        W2.SLCHECK(1, iSt) = W1.SLCHECK(1, iSt)
                    Next
                Catch ex As Exception
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Copies stage n1 into stage n2 of this beam, and both stages must exist in every array
        ''' touched. An exception in the result part, such as from unsized result arrays, stops that
        ''' copy without error.
        ''' </summary>
        Public Sub copystage(ByRef n1 As Integer, ByRef n2 As Integer, ByVal OptionCopyResults As Boolean)

            IsActive(n2) = IsActive(n1)
            P(n2) = P(n1)
            If OptionCopyResults Then
                Try
                    Mxx(n2) = Mxx(n1)
                    Myy(n2) = Myy(n1)

                    MxDL(n2) = MxDL(n1)
                    MyDL(n2) = MyDL(n1)


                    MxLLspan(n2) = MxLLspan(n1)
                    MyLLspan(n2) = MyLLspan(n1)

                    MxLLsup(n2) = MxLLsup(n1)
                    MyLLsup(n2) = MyLLsup(n1)

                    PDL(n2) = PDL(n1)
                    PLL(n2) = PLL(n1)

                    MxULT(n2) = MxULT(n1)
                    MxALL(n2) = MxALL(n1)
                    MyULT(n2) = MyULT(n1)
                    MyALL(n2) = MyALL(n1)
                    PULT(n2) = PULT(n1)
                    PALL(n2) = PALL(n1)

                    StressCheck(n2) = StressCheck(n1)
                    StressCheckM(n2) = StressCheckM(n1)
                    StressCheckV(n2) = StressCheckV(n1)
                Catch ex As Exception
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Appends one stage filled from the current last stage; for example, an upper bound of 3
        ''' becomes 4 and stage 4 repeats stage 3. The arrays are grown before copystage so that
        ''' index n2 exists. Without OptionIncludeResults the result arrays keep their size and are
        ''' not touched.
        ''' </summary>
        Public Sub AddStage(ByVal OptionIncludeResults As Boolean)
            Dim n1 As Integer, n2 As Integer

            n1 = IsActive.GetUpperBound(0)
            n2 = n1 + 1
            Call ResetInputStages(n2)
            If OptionIncludeResults Then Call ResetResults(n2, True)
            Call copystage(n1, n2, OptionIncludeResults)


        End Sub
        ''' <summary>
        ''' Adds a stage to every beam in WE, not to this instance, and returns at once for an empty
        ''' list.
        ''' </summary>
        Public Sub AddStage(ByVal OptionIncludeResults As Boolean, ByRef WE As List(Of WaleBeam))

            Dim iWE As Integer
            If WE.Count = 0 Then Exit Sub
            For iWE = 0 To WE.Count - 1
                WE(iWE).AddStage(OptionIncludeResults)
            Next

        End Sub


    End Class

End Module
End Namespace
