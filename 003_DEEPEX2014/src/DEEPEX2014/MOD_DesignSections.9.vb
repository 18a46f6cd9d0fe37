Imports System.Math
Imports General_Tools_Functions.modCalcs
Imports Elegant.Ui.Ribbon
Imports MathNet.Numerics.Distributions
Imports System

Namespace DEEPEX2014
Partial Module MOD_DesignSections

#Region "MATERIAL_UPDATE"
    Public Sub PassMaterialChanges_ToTiebacks(ByRef MCindex() As Integer, ByRef MRindex() As Integer, ByRef W As Tieback, ByRef Mconc() As StructuralMaterial, ByRef Mrebar() As StructuralMaterial, ByRef MyI As ProjectInformation, ByRef SC As Steel_Code)
        Dim i, ii As Integer
        Dim nnn As Integer = -1
        nnn = -1
        Try
            ii = MCindex.GetUpperBound(0)
            For i = 0 To ii
                ' Exit Try jumps past the fallback below, so a match keeps its position.
                ' MCindex(i) holds the former index of the material now at slot i. No match, or an
                ' array of Nothing, leaves material 0.
                If MCindex(i) = W.ConcMatIndex Then nnn = i : Exit Try
            Next i
            nnn = 0
        Catch ex As Exception
            nnn = 0
        End Try
        W.ConcMatIndex = nnn
        W.Efix = Mconc(nnn).E
        W.Fc = Mconc(nnn).Fc

        nnn = -1
        Try
            ii = MRindex.GetUpperBound(0)
            For i = 0 To ii
                If MRindex(i) = W.RebarMatIndex Then nnn = i : Exit Try
            Next i
            nnn = 0
        Catch ex As Exception
            nnn = 0
        End Try
        W.RebarMatIndex = nnn
        W.Efree = Mrebar(nnn).E
        W.Fy = Mrebar(nnn).Ft(0)

        ' Both values come from TiebackFmax on W, so they must follow the material assignment
        ' above. Fmax uses SC.Rtb and Fall uses W.AllSTR.
        W.Fmax = Math.Round(TiebackFmax(W, MyI, SC.Rtb), 2)
        W.Fall = Math.Round(TiebackFmax(W, MyI, W.AllSTR), 2)
    End Sub
    Public Sub PassMaterialChanges_ToSlabs(ByRef MCindex() As Integer, ByRef MRindex() As Integer, ByRef W As ConcreteSection, ByRef Mconc() As StructuralMaterial, ByRef Mrebar() As StructuralMaterial, ByRef MyI As ProjectInformation)
        Dim i, ii As Integer
        Dim nnn As Integer = -1
        nnn = -1
        Try
            ii = MCindex.GetUpperBound(0)
            For i = 0 To ii
                If MCindex(i) = W.ConcMatIndex Then nnn = i : Exit Try
            Next i
            nnn = 0
        Catch ex As Exception
            nnn = 0
        End Try
        W.ConcMatIndex = nnn
        W.E = Mconc(nnn).E
        W.Fc = Mconc(nnn).Fc
        ' The line load is recomputed from the new concrete unit weight g and the section area A,
        ' rounded to two decimals.
        W.W = Math.Round(Calc_AreaLineLoad(Mconc(nnn).g, W.A, MyI.UnitSystem, MyI), 2)
        nnn = -1
        Try
            ii = MRindex.GetUpperBound(0)
            For i = 0 To ii
                If MRindex(i) = W.RebarMatIndex Then nnn = i : Exit Try
            Next i
            nnn = 0
        Catch ex As Exception
            nnn = 0
        End Try
        W.RebarMatIndex = nnn
        W.Fy = Mrebar(nnn).Ft(0)
    End Sub
    Public Sub PassMaterialChanges_ToDS(ByRef MSindex() As Integer, ByRef MCindex() As Integer, ByRef MRindex() As Integer, ByRef MUindex() As Integer, ByRef DS As DesignSection, ByRef Msteel() As StructuralMaterial, ByRef Mconc() As StructuralMaterial, ByRef Mrebar() As StructuralMaterial, ByRef Muser() As StructuralMaterial, ByRef P3 As Project3D_Deep)
        'This subroutine passes the correct material index based on the curren material table and the Walls() in a design section
        Dim i, ii As Integer
        Dim nnn As Integer = -1
        ii = DS.GetNumberOfWalls()
        For i = 0 To ii
            ' Walls other than RTW take their indices from the current wall section; only RTW
            ' walls are remapped against MCindex and MRindex.
            If DS.Staging(i).MyWall.WallType <> enmRetainingType.RTW Then
                DS.Staging(i).RT_Wal.ConcMatIndex = DS.GetWallSection(i, P3).ConcMatIndex
                DS.Staging(i).RT_Wal.ConcSteelIndex = DS.GetWallSection(i, P3).ConcSteelIndex
            ElseIf DS.Staging(i).MyWall.WallType = enmRetainingType.RTW Then
                PassMaterialChanges_ToRTwall(MCindex, MRindex, DS.Staging(i).RT_Wal, Mconc, Mrebar)
            End If
        Next i

    End Sub
    Public Sub PassMaterialChanges_ToDesignSectionMatChanges(ByRef DS() As DesignSection, ByRef MSindex() As Integer, ByRef MCindex() As Integer, ByRef MRindex() As Integer, ByRef MUindex() As Integer)
        Dim i As Integer
        Dim ii As Integer
        Try
            ii = DS.GetUpperBound(0)
            For i = 0 To ii
                Try
                    ' Called through the first entry, so a section with an empty MAT_Changes list
                    ' throws here and is skipped by the inner catch without stopping the others.
                    DS(i).MAT_Changes(0).PassMaterialChanges_ToMaterialChanges(DS(i).MAT_Changes, MSindex, MCindex, MRindex, MUindex)
                Catch ex As Exception
                End Try
            Next i
        Catch ex As Exception
        End Try
    End Sub
    Public Sub PassMaterialChanges_ToMaterialChanges(ByRef M As List(Of MaterialChange), ByRef MSindex() As Integer, ByRef MCindex() As Integer, ByRef MRindex() As Integer, ByRef MUindex() As Integer)
        'given the updated index references MSindex(),MCindex, and MRindex(), and MUindex() cycles through the MaterialChanges and updates the reference index 
        'in the case where a materialchange is no longer included in the main material database, it is deleted from the design section material changes list.
        Dim i, ii, j, jj As Integer
        If M.Count = 0 Then Exit Sub
        Try
LOOP0:
            jj = M.Count - 1
            For i = 0 To jj
                Select Case M(i).MatType
                    Case Is = clsMaterialType.enmSteel
                        ii = MSindex.GetUpperBound(0)
                        For j = 0 To ii
                            If MSindex(j) = M(i).MatIndex Then
                                M(i).MatIndex = j
                                GoTo NextI
                            End If
                        Next j
                    Case Is = clsMaterialType.enmConc
                        ii = MCindex.GetUpperBound(0)
                        For j = 0 To ii
                            If MCindex(j) = M(i).MatIndex Then
                                M(i).MatIndex = j
                                GoTo NextI
                            End If
                        Next j
                    Case Is = clsMaterialType.enmRebar
                        ii = MRindex.GetUpperBound(0)
                        For j = 0 To ii
                            If MRindex(j) = M(i).MatIndex Then
                                M(i).MatIndex = j
                                GoTo NextI
                            End If
                        Next j
                    Case Is = clsMaterialType.enmUserMaterial
                        ii = MUindex.GetUpperBound(0)
                        For j = 0 To ii
                            If MUindex(j) = M(i).MatIndex Then
                                M(i).MatIndex = j
                                GoTo NextI
                            End If
                        Next j
                End Select
                'If we get here the material was not found. So delete the material change
                MaterialChange.DeleteChange(M, i)
                ' The For bound jj was fixed on entry, so after a removal the scan restarts from
                ' the first entry with the new count instead of continuing with shifted positions.
                GoTo LOOP0
NextI:
            Next i
        Catch ex As Exception
        End Try
    End Sub
    Public Sub PassMaterialChanges_ToTimberLagging(ByRef MWindex() As Integer, ByRef W As TimberLagging, ByRef Mwood() As StructuralMaterial)
        Dim i, ii As Integer
        Dim nnn As Integer = -1
        nnn = -1
        Try
            ii = MWindex.GetUpperBound(0)
            For i = 0 To ii
                ' Same search as for tiebacks: no match falls back to wood material 0.
                If MWindex(i) = W.TimberMat_Index Then nnn = i : Exit Try
            Next i
            nnn = 0
        Catch ex As Exception
            nnn = 0
        End Try
        W.TimberMat_Index = nnn

    End Sub
#End Region

    Public Sub PassWallMat(ByRef MyW As Wall, ByRef MSTL() As StructuralMaterial, ByRef MCON() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef UserMat() As StructuralMaterial)
        Dim i, j As Integer
        ' Min clamps an index past the table to the last entry, e.g. SteelMatIndex 7 with five
        ' steels (upper bound 4) gives 4. Negative indices are not clamped.
        i = Min(MSTL.GetUpperBound(0), MyW.SteelMatIndex)
        MyW.gSteel = MSTL(i).g
        MyW.Esteel = MSTL(i).E
        MyW.FySteel = MSTL(i).Ft(0)
        MyW.Beam.Fy = MSTL(i).Ft(0)
        MyW.Beam.E = MSTL(i).E
        ' The rebar of the first diaphragm governs every diaphragm and the secondary pile.
        j = Min(MREB.GetUpperBound(0), MyW.Diaphragm(0).RebarMatIndex)
        MyW.FyRebar = MREB(j).Ft(0)
        i = Min(MCON.GetUpperBound(0), MyW.ConcMatIndex)
        MyW.Fc = MCON(i).Fc
        MyW.gConc = MCON(i).g
        MyW.FcTP = MCON(i).FcTP
        MyW.Econc = MCON(i).E
        Try
            For x = 0 To MyW.Diaphragm.GetUpperBound(0)
                MyW.Diaphragm(x).ConcMatIndex = i
                MyW.Diaphragm(x).Fc = MyW.Fc
                MyW.Diaphragm(x).E = MyW.Econc
                MyW.Diaphragm(x).RebarMatIndex = j
                MyW.Diaphragm(x).Fy = MyW.FyRebar
            Next x
        Catch ex As Exception
        End Try

        Try
            MyW.SecondaryPile.ConcMatIndex = MyW.ConcMatIndex
            ' A non-negative UnreinforcedConcMatIndex overrides the wall concrete for the
            ' secondary pile. These indices are used without clamping, and an exception here is
            ' swallowed, leaving the pile fields set so far.
            If MyW.UnreinforcedConcMatIndex >= 0 Then MyW.SecondaryPile.ConcMatIndex = MyW.UnreinforcedConcMatIndex
            MyW.SecondaryPile.Fc = MCON(MyW.SecondaryPile.ConcMatIndex).Fc
            MyW.SecondaryPile.E = MCON(MyW.SecondaryPile.ConcMatIndex).E
            MyW.SecondaryPile.RebarMatIndex = MyW.Diaphragm(0).RebarMatIndex
            MyW.SecondaryPile.Fy = MyW.FyRebar
        Catch ex As Exception
        End Try
        Try
            For x = 0 To MyW.UserBeams.GetUpperBound(0)
                ' Clamped to the last user material before the lookup, as with the wall materials.
                MyW.UserBeams(x).UserMatIndex = Min(MyW.UserBeams(x).UserMatIndex, UserMat.GetUpperBound(0))
                MyW.UserBeams(x).E = UserMat(MyW.UserBeams(x).UserMatIndex).E
            Next x
        Catch ex As Exception
        End Try

    End Sub
    Public Sub PassWallMaterialsToWalls(ByRef W() As Wall, ByRef MSTL() As StructuralMaterial, ByRef MCON() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef UserMat() As StructuralMaterial)
        Dim x As Integer

        For x = 0 To W.GetUpperBound(0)
            Try
                PassWallMat(W(x), MSTL, MCON, MREB, UserMat)
                'Legacy
                'set vertical and Horizontal rebar size to be equal
                If W(x).WallType = enmRetainingType.CP Or W(x).WallType = enmRetainingType.DW Or W(x).WallType = enmRetainingType.SOE Then
                    If W(x).UseReinforcement Then
                        For y = 0 To W(x).Diaphragm.GetUpperBound(0)
                            ' Horizontal spacing is set equal to vertical for reinforced CP, DW
                            ' and SOE walls. This follows PassWallMat in the same Try, so a wall
                            ' whose material pass throws keeps its own Sh.
                            W(x).Diaphragm(y).Sh = W(x).Diaphragm(y).Sv
                        Next y
                    End If
                End If
            Catch ex As Exception
            End Try
        Next x
    End Sub
    Public Sub PassSteelStripMat(ByRef MyS As SteelStrip, ByRef MSTL() As StructuralMaterial, ByRef MCON() As StructuralMaterial, ByRef MREB() As StructuralMaterial)
        Dim i, j As Integer
        i = Min(MREB.GetUpperBound(0), MyS.Rebar_mat_index)
        MyS.Fy = MREB(i).Ft(0)
    End Sub
    Public Sub PassSteelStripMaterialsToSteelStrips(ByRef SS As List(Of MOD_Geogrids.SteelStrip), ByRef MSTL() As StructuralMaterial, ByRef MCON() As StructuralMaterial, ByRef MREB() As StructuralMaterial)
        Dim x As Integer

        For x = 0 To SS.Count - 1
            Try
                PassSteelStripMat(SS(x), MSTL, MCON, MREB)

            Catch ex As Exception
            End Try
        Next x
    End Sub

    Public Sub PassMaterialsToSlabs(ByRef S() As ConcreteSection, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial)

        For i = 0 To S.GetUpperBound(0)
            PassMaterialsToSlab(S(i), MCONC, MREB)
        Next i

    End Sub
    Public Sub PassMaterialsToSlab(ByRef S As ConcreteSection, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial)
        S.ConcMatIndex = Min(S.ConcMatIndex, MCONC.GetUpperBound(0))
        S.RebarMatIndex = Min(S.RebarMatIndex, MREB.GetUpperBound(0))
        With S
            .Fc = MCONC(S.ConcMatIndex).Fc
            .E = MCONC(S.ConcMatIndex).E
            ' Slab Fy is taken from Fb of the rebar material here, while the slab and tieback
            ' remapping routines read Ft(0).
            .Fy = MREB(S.RebarMatIndex).Fb
        End With
    End Sub

    Public Sub PassMaterialsToStruts(ByRef S() As Strut, ByRef MCONC() As StructuralMaterial, ByRef MSTL() As StructuralMaterial)

        For i = 0 To S.GetUpperBound(0)
            PassMaterialsToStrut(S(i), MCONC, MSTL)
        Next i

    End Sub
    Public Sub PassMaterialsToStrut(ByRef S As Strut, ByRef MCONC() As StructuralMaterial, ByRef MSTL() As StructuralMaterial)
        With S
            .ConcMatIndex = Min(.ConcMatIndex, MCONC.GetUpperBound(0))
            .SteelMatIndex = Min(.SteelMatIndex, MSTL.GetUpperBound(0))
            .FcConc = MCONC(.ConcMatIndex).Fc
            .Econc = MCONC(.ConcMatIndex).E
            .BM.Fy = MSTL(.SteelMatIndex).Ft(0)
            .BM.E = MSTL(.SteelMatIndex).E
        End With

    End Sub

    Public Function Determine_ElasticParametersAreNeeded(ByRef DS() As DesignSection) As Boolean
        Determine_ElasticParametersAreNeeded = False
        Try
            For i = 0 To DS.GetUpperBound(0)
                ' The first section using springs or finite elements decides. An array of Nothing
                ' ends in the catch and returns False.
                If DS(i).UseSprings Or DS(i).UseFE Then
                    Determine_ElasticParametersAreNeeded = True
                    Exit Function
                End If
            Next i
        Catch ex As Exception
        End Try
    End Function

    Public Sub MoveSurfaceEL(ByRef S() As Dpoint, ByRef DZ As Double)
        Try
            For i = 0 To S.GetUpperBound(0)
                S(i).Y += DZ
            Next i
        Catch ex As Exception
        End Try
    End Sub

    Public Sub DesignSection_ApplyDifferentAnalysisSettingsAndLink(ByRef DS As DesignSection, ByRef nDES As Integer, ByRef UseSprings1 As Boolean, ByRef UseLEM1 As Boolean)

        DS.DoNotLinkAnalysisType = True
        DS.LinkIndex = nDES
        DS.LinkToDesignSection = True
        Dim UseConventional1 As Boolean = True
        Dim UseSprings2 As Boolean = True
        ' The linked copy runs the other method: a source using springs gives a conventional-only
        ' copy, otherwise a springs-only copy.
        If UseSprings1 Then
            UseSprings2 = False
        Else
            UseConventional1 = False
        End If
        DS.UseConventional = UseConventional1
        DS.UseSprings = UseSprings2
    End Sub
    Public Function FileToString(ByRef MyFileToOpen As String, ByRef nFile As Integer) As String
        Dim s, mystr As String
        Dim TF As Boolean
        FileToString = ""
        TF = My.Computer.FileSystem.FileExists(MyFileToOpen)
        ' A missing file returns an empty string without touching nFile.
        If TF = False Then Exit Function
        mystr = ""
        Try
            FileOpen(nFile, MyFileToOpen, OpenMode.Input)
        Catch ex As Exception
            ' The file number may still be open from an earlier call, so it is closed and the open
            ' retried once; a second failure propagates to the caller.
            FileClose(nFile)
            FileOpen(nFile, MyFileToOpen, OpenMode.Input)
        End Try
        Do Until EOF(nFile) = True
            s = LineInput(nFile)
            ' Each line gets vbCrLf appended, so a non-empty result always ends with a line break.
            mystr = mystr & s & vbCrLf
        Loop
        Try
            FileClose(nFile)
        Catch ex As Exception
        End Try
        If mystr <> "" Then
            FileToString = mystr
        Else
            FileToString = ""
        End If
    End Function

#Region "Validate Number"
    Public Sub ValidatePositiveNumber(ByVal sender As Object)
        'This subroutine errors if the input is not a number and positive value
        Dim n As Double
        Dim t As String
        Dim tf As Boolean
        Try
            ' A sender whose string form is numeric returns after the sign check below; anything
            ' else falls through to the late-bound Text checks. Exceptions in this block are
            ' discarded.
            If IsNumeric(sender.ToString) = True Then
                tf = True
                n = CDbl(sender.ToString)
            End If
        Catch ex As Exception
        End Try
        If tf = True Then
            If n < 0 Then Throw New Exception("Enter a positive value")
            Exit Sub
        End If
        If sender.Text.Length = 0 Then Throw New Exception("This is a required field")
        t = sender.Text
        tf = IsNumeric(t)
        If tf = False Then Throw New Exception("Enter a numeric value")
        If tf = True Then
            n = CDbl(sender.Text)
            If n < 0 Then Throw New Exception("Enter a positive value")
        End If
    End Sub
    Public Sub ValidatePositiveNumber(ByVal sender As String, ByRef MinVAL As Double, ByRef MaxVAL As Double)
        'This subroutine errors if the input is not a number and positive value
        Dim n As Double
        Dim t As String
        Dim tf As Boolean
        If sender.Length = 0 Then Throw New Exception("This is a required field")
        t = sender
        tf = IsNumeric(t)
        If tf = False Then Throw New Exception("Enter a numeric value")
        If tf = True Then
            n = CDbl(sender)
            If n < CDbl(0) Then Throw New Exception("Enter a positive value")
            ' A negative MinVAL or MaxVAL turns that bound off, e.g. MaxVAL = -1 means no upper
            ' limit. A value equal to a bound passes.
            If n < MinVAL And MinVAL >= 0 Then Throw New Exception("Value must be greater than " & CStr(MinVAL))
            If n > MaxVAL And MaxVAL >= 0 Then Throw New Exception("Value must be smaller than " & CStr(MaxVAL))
        End If
    End Sub


    Public Sub ValidateNumber(ByVal sender As Object)
        'This subroutine errors if the input is not a number 
        Dim t As String
        Dim tf As Boolean
        ' Empty text is replaced in the control by "0" and accepted.
        If sender.Text.Length = 0 Then
            sender.Text = "0"
            Exit Sub
        Else
            t = sender.Text
        End If
        tf = IsNumeric(t)
        If tf = False Then Throw New Exception("Enter a numeric value")
    End Sub
    Public Sub ValidateNumberTextInput(ByRef sender As String)
        'This subroutine errors if the input is not a number 
        Dim t As String
        Dim tf As Boolean
        If sender.Length = 0 Then Throw New Exception("This is a required field")
        t = sender
        tf = IsNumeric(t)
        If tf = False Then Throw New Exception("Enter a numeric value")
    End Sub

    Public Sub ValidateNumber(ByVal sender As Object, ByVal LimitMin As Double, ByVal LimitMax As Double, ByRef MyUnitS As String)
        'This subroutine errors if the input is not a number 
        'or the given number is outside the limits given
        Dim t As String
        Dim tf As Boolean
        Dim X As Double
        ' Empty input is written back as "0" and returns before the limit checks, so 0 is accepted
        ' even when LimitMin is above zero.
        If sender.Text.Length = 0 Then
            sender.Text = "0"
            Exit Sub
        Else
            t = sender.Text
        End If

        tf = IsNumeric(t)
        If tf = False Then Throw New Exception("Enter a numeric value")
        X = CDbl(t)
        If X < LimitMin Then Throw New Exception("Value must be >= " & CStr(LimitMin) & " " & MyUnitS)
        If X > LimitMax Then Throw New Exception("Value must be <= " & CStr(LimitMax) & " " & MyUnitS)
    End Sub
#End Region

#Region "REDESIGN"

    Public Function Redesign_AllWallSections(ByRef DS() As DesignSection, ByRef WL() As Wall, ByVal CheckAllDSB As Boolean, ByVal iDS As Integer) As Boolean
        'method which examines each wall in input wall section
        'for each wall, the function cycles through each design section 
        'and determines the governign value for ecah wall section and the
        'SS configuration which is associated with such value
        'the function then determines which wall section is the most 
        'onerous and copies such wall section

        'For each wall, for each DS and each SS in the DS, determines the design condition
        'with highest design ratio for each design condition
        'that is, the one with highest shear, moment, sigma print and record the corresponding Ratio

        Redesign_AllWallSections = False
        Dim i, j, iw, ii, ia, ie As Integer
        Dim iUseDS(), iUseSS() As Integer
        Dim FfsMax(), SFS_Max() As Double
        Dim FrsMax(), SRS_Max() As String
        Dim CurrentMax As Double, CurrentMaxCritSurchargeSafetyFactor As Double
        Dim CriticalCritCondition As String = ""
        Dim CriticalSurchargeCondition As String = ""
        Try
            ii = WL.GetUpperBound(0)
            ReDim iUseDS(ii), iUseSS(ii), FfsMax(ii), SFS_Max(ii), SRS_Max(ii), FrsMax(ii)
            'Initialize the results arrays for the selection
            'Each current wall record the DS and SS which has the
            'higher value for the critical condition.
            'for each wall, record the Worst case Failure surcharge factor
            'For each wall, record the worst case surcharge safety factor and the condition
            'associated with it
            'For seymor wall these are the same.
            For i = 0 To ii
                iUseDS(i) = -1
                iUseSS(i) = -1
                FfsMax(i) = -1.0
                SFS_Max(i) = -1.0
                SRS_Max(i) = "N/A"
                FrsMax(i) = "N/A"

            Next i

            'Cycle through each design section and load all wall sections into a database
            'The biggest wall of each type will be chosen as a critical wall
            'this is done in constrat with GLD structures, where each DS examines a different
            'length of wall and may have different conditions compared to the other DS's
            ia = 0
            ie = DS.GetUpperBound(0)
            'IF PERFORMING LOCAL ANALYSIS OF SINGLE DESIGN SECTION INDEX IS ONLY ONE DS
            If CheckAllDSB = False Then
                ia = iDS
                ie = iDS
            End If

            For j = ia To ie
                If DS(j).IsCalculated = False Then Continue For
                ii = DS(j).GetNumberOfWalls()
                For i = 0 To ii
                    ' iw maps the staged wall to its slot in WL. It must lie within WL, or the
                    ' exception ends the whole routine through the outer catch and nothing
                    ' recorded so far is copied.
                    iw = DS(j).MyWallIndex(i)
                    ' Exit For, not Continue For: the first undetermined wall, or auto redesign
                    ' being off for the section, drops every remaining wall of this section.
                    If (DS(j).ReqWall_IsDetermined(i) = False) Then Exit For
                    If (DS(j).Auto_Redesign_Wall = False) Then Exit For
                    'For Each DS Check Critical Condition and record Wall section form the DS
                    Determine_CriticalWallparameters(DS(j).ReqWall(i), CurrentMax, CurrentMaxCritSurchargeSafetyFactor, CriticalCritCondition, CriticalSurchargeCondition)
                    If CriticalSurchargeCondition = "N/A" Then
                    ElseIf CurrentMaxCritSurchargeSafetyFactor >= SFS_Max(iw) Then
                        iUseDS(iw) = j : iUseSS(iw) = i
                        SFS_Max(iw) = CurrentMaxCritSurchargeSafetyFactor
                    End If
                    If CriticalCritCondition = "N/A" Then Continue For
                    ' Runs after the surcharge check, so when both conditions qualify for a wall,
                    ' this ratio decides the section. Using >= means a later section or wall wins
                    ' a tie, and the -1 start lets any non-negative value replace the sentinel.
                    If CurrentMax >= FfsMax(iw) Then iUseDS(iw) = j : iUseSS(iw) = i : FfsMax(iw) = CurrentMax
                Next i
            Next j
            'Finally For Each Wall copy wall section into final wall section array
            For i = 0 To WL.GetUpperBound(0)
                ' Only walls with a recorded section are overwritten; the function returns True if
                ' at least one was copied.
                If iUseDS(i) >= 0 And iUseSS(i) >= 0 Then
                    Redesign_AllWallSections = True
                    CopyWallSection(DS(iUseDS(i)).ReqWall(iUseSS(i)), WL(i), False, False, False)
                End If

            Next i
        Catch ex As Exception
            Exit Function
        End Try

    End Function

#End Region

End Module

End Namespace
