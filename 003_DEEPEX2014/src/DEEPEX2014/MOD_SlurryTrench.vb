' Holds the settings and results of slurry-trench panel cases, and checks panel stability depth by
' depth against a sliding soil wedge. A SlurryCombination carries its inputs. SetTrenchElevations
' divides the trench depth into nodes and sizes the per-node result arrays, and it must run before
' PanelStability or PanelStabilitySlopeSolution because both index those arrays by node.
' AnalyzeTrenchStabilityT does that setup and then picks the closed-form wedge or the slice-based
' solution according to the custom-line mode. For each node both solutions scan the wedge angle,
' keep the lowest safety factors with their force terms, and append text rows to the 2D and 3D
' result strings. The remaining members copy combinations, write them to delimited text and XML
' and read them back, convert units, print an input table and build the factor-of-safety table.
Option Explicit On
Namespace DEEPEX2014
Module MOD_SlurryTrench
    Public EnableTrench As Boolean = False
    ''' <summary>
    ''' Count shared by the module; ResetSlurryCombination sets it back to 0 whenever any
    ''' combination is reset.
    ''' </summary>
    Public nSlurryCombs As Integer
    ''' <summary>
    ''' Module-wide combination array; the array overload of AnalyzeTrenchStabilityT writes its
    ''' results into these entries, using the same index as its SL argument.
    ''' </summary>
    Public SLcomb() As SlurryCombination
    Public CurrentSLcomb As Integer = 0
    ''' <summary>
    ''' One trench panel case: inputs first, then per-node results whose arrays are indexed 0..nD in
    ''' step with the node elevations in EL.
    ''' </summary>
    Public Class SlurryCombination
        Public name As String
        ''' <summary>
        ''' Number of depth divisions; analysis overwrites it with Dtrench / MyMesh, so EL and every
        ''' result array hold nD + 1 entries.
        ''' </summary>
        Public nD As Integer = 25
        Public IsActive As Boolean 'using this trench combination for 3D analysis
        Public DSindex As Integer 'design section analysis
        Public MyStage As Integer
        Public Windex As Integer
        ''' <summary>
        ''' Node spacing from which nD is derived; the analysis replaces a value of 0 with 1 before
        ''' dividing.
        ''' </summary>
        Public MyMesh As Double
        Public MyColor As Color
        ''' <summary>
        ''' The slice solution reads this as the search centre elevation and as the base for the
        ''' slurry level D0.
        ''' </summary>
        Public Top As Double
        Public SlurryEL As Double
        ''' <summary>
        ''' Stored, serialized and printed; the analysis methods compute their own water level from
        ''' the stage and then subtract svW.
        ''' </summary>
        Public WaterEL As Double
        Public X As Double
        Public Y As Double
        Public SLcombIsCalculated As Boolean = False
        Public IncludeFluidFriction As Boolean = False
        Public BoringN As Integer
        ''' <summary>
        ''' The sv* values are additive offsets: svf, svc and svG are added only for layers whose
        ''' soil has UseInVariation set, while svGSL, svDslurry and svW shift the slurry unit
        ''' weight, the slurry depth and the water level for all layers.
        ''' </summary>
        Public svf As Double
        Public svc As Double
        Public svW As Double
        Public svG As Double
        Public svGSL As Double
        Public svDslurry As Double
        Public Dtrench As Double
        ''' <summary>
        ''' Depth of the slurry surface below the trench top; together with svDslurry, a negative
        ''' value is treated as slurry standing above the top.
        ''' </summary>
        Public Dslurry As Double
        ''' <summary>
        ''' Slurry unit weight before ConvG is applied; svGSL is added to it.
        ''' </summary>
        Public Gsl As Double
        Public SideCRed As Double
        ''' <summary>
        ''' Uniform surcharge used by the wedge when UseCustomQ is False; the slice solution adds it
        ''' to every slice whatever UseCustomQ is.
        ''' </summary>
        Public q As Double
        Public Qindex As Integer
        Public UseCustomQ As Boolean
        ''' <summary>
        ''' Panel length. It multiplies the forces, bounds the band near the top where surcharge
        ''' side friction acts, and is the default depth limit for the effective-stress cap.
        ''' </summary>
        Public Ls As Double
        Public W As Double
        Public GelStrength As Double
        Public UseIncreaseInC_Gel As Boolean
        Public IntelligentSearch As Boolean
        ''' <summary>
        ''' Margins in degrees below and above the last critical angles; they narrow the angle scan
        ''' when IntelligentSearch is on.
        ''' </summary>
        Public StartAminus As Double
        Public StartAplus As Double
        Public UseActive2D As Boolean
        Public UseFSNoWater As Boolean = False
        Public UseVerticalSlices As Boolean = False
        ''' <summary>
        ''' Percent reduction of side cohesion: the wedge multiplies side cohesion by 1 − Cred/100,
        ''' so 33.3 keeps 0.667 of c.
        ''' </summary>
        Public Cred As Double
        Public Print2D_Detailed As Boolean = True
        Public Print3D_Detailed As Boolean = True
        Public PrintFS_Enlarged As Boolean = True
        Public PrintTH_Enlarged As Boolean = True

        'result section.
        Public EL() As Double
        Public cCalc() As Double
        Public dPerm() As Double
        ''' <summary>
        ''' Lowest 3D factor over the scanned angles at each node; ThetaPanel holds the angle that
        ''' produced it.
        ''' </summary>
        Public FSpanel() As Double
        ''' <summary>
        ''' 2D factor: base resistance over driving force, or with UseActive2D the
        ''' slurry-to-lateral-pressure ratio capped at 10; ThetaPanel2 holds the angle of the lowest
        ''' base-only factor.
        ''' </summary>
        Public FSsimpleWedge() As Double
        Public ThetaPanel() As Double
        Public ThetaPanel2() As Double
        ''' <summary>
        ''' Text tables built during analysis: a leading blank line, then one comma-separated row
        ''' per node.
        ''' </summary>
        Public Results2D As String
        Public Results3D As String
        ''' <summary>
        ''' Force terms of the governing 3D wedge at each node, captured when FSpanel is set; the
        ''' slice solution stores different quantities in some of these arrays.
        ''' </summary>
        Public MyTc() As Double
        Public MyCf() As Double
        Public MyTq() As Double
        Public MyTp() As Double
        Public MyTw() As Double
        Public MyQn() As Double
        Public MyPf() As Double
        Public MyPub() As Double
        Public MyTres() As Double
        Public MyFXreq() As Double

        ''' <summary>
        ''' These defaults are overwritten by ResetSlurryCombination, which also picks its values by
        ''' unit system.
        ''' </summary>
        Sub New()
            W = 1.0#
            Top = 0.0#
            Ls = 5.0#
            MyMesh = 2.0#
            MyColor = Color.Black
        End Sub
        ''' <summary>
        ''' Loads unit-system defaults into SL and recomputes its elevations. Unit system 1 gets
        ''' foot-based defaults and 2 or higher metric ones; any other value leaves the depth,
        ''' slurry, length, width and mesh fields unchanged. It also zeroes the module-wide
        ''' nSlurryCombs, whichever combination is reset.
        ''' </summary>
        Sub ResetSlurryCombination(ByRef SL As SlurryCombination, ByRef DS As DesignSection, ByRef MyStage As Integer, ByRef DR_Side As Integer, ByRef P3 As Project3D_Deep)

            nSlurryCombs = 0
            Select Case P3.GeneralInfo.UnitSystem
                Case 1
                    SL.Dtrench = 50.0#
                    SL.Dslurry = 2.0#
                    SL.Gsl = 70#
                    SL.Ls = 18# 'ft
                    SL.W = 3.0#
                    SL.MyMesh = 2.0#
                Case Is >= 2
                    SL.Dtrench = 15.0#
                    SL.Dslurry = 0.6
                    SL.Gsl = 11.2
                    SL.Ls = 5.0#
                    SL.W = 1.0#
                    SL.MyMesh = 0.5#
            End Select
            ' Flags, strength offsets, cohesion reduction and search margins are set the same way
            ' in both unit systems.
            SL.IsActive = True
            SL.BoringN = 1
            SL.svc = 0.0#
            SL.SideCRed = 33.3
            SL.svf = 0.0#
            SL.svG = 0.0#
            SL.svGSL = 0.0#
            SL.svW = 0.0#
            SL.q = 0.0#
            SL.Cred = 33.3
            SL.Qindex = 0
            SL.UseCustomQ = False
            SL.UseActive2D = False
            SL.IntelligentSearch = True
            SL.StartAminus = 8.0#
            SL.StartAplus = 10.0#
            ' Elevations use MyN = 0 and the nD of the instance this runs on (25 unless changed),
            ' not a count derived from SL.MyMesh.
            Call SetTrenchElevations(SL, 0, nD, DS, MyStage, DR_Side, P3)

        End Sub


        ''' <summary>
        ''' Positions the trench and builds nDIV + 1 equally spaced node elevations from the ground
        ''' down to Dtrench below it. Every result array is reallocated to nDIV + 1 entries, which
        ''' discards earlier results, so this must run before either stability method. nDIV must be
        ''' at least 1.
        ''' </summary>
        Sub SetTrenchElevations(ByRef MyComb As SlurryCombination, MyN As Integer, nDIV As Integer, ByRef DS As DesignSection, ByRef MyStage As Integer, ByRef DR_Side As Integer, ByRef P3 As Project3D_Deep)

            MyComb.X = DS.MyWall(MyComb.Windex).X
            MyComb.Y = DS.MyWall(MyComb.Windex).Y
            ' With DR_Side = 1 and wall index 0 or 1, X comes from the first right-surface point
            ' of staging MyN of that wall instead of the wall position.
            If DR_Side = 1 Then
                Select Case MyComb.Windex
                    Case 0
                        MyComb.X = DS.Staging(0).S(MyN).SurfaceR(0).X
                    Case 1
                        MyComb.X = DS.Staging(1).S(MyN).SurfaceR(0).X
                End Select
            End If
            ReDim MyComb.EL(nDIV)
            ReDim MyComb.FSpanel(nDIV)
            ReDim MyComb.FSsimpleWedge(nDIV)
            ReDim MyComb.ThetaPanel(nDIV)
            ReDim MyComb.ThetaPanel2(nDIV)
            ReDim MyComb.MyTc(nDIV)
            ReDim MyComb.MyCf(nDIV)
            ReDim MyComb.MyTq(nDIV)
            ReDim MyComb.MyTw(nDIV)
            ReDim MyComb.MyTp(nDIV)
            ReDim MyComb.MyQn(nDIV)
            ReDim MyComb.MyPf(nDIV)
            ReDim MyComb.MyPub(nDIV)
            ReDim MyComb.MyFXreq(nDIV)
            ReDim MyComb.MyTres(nDIV)
            ' EL(0) is the ground elevation at X for the stage, found through Y_SurfaceGeneral.
            MyComb.EL(0) = Y_SurfaceGeneral(MyStage, MyComb.X, DS, P3)
            MyComb.EL(nDIV) = MyComb.EL(0) - MyComb.Dtrench
            ' Example: EL(0) = 100, Dtrench = 15 and nDIV = 30 give yStep = 0.5, EL(1) = 99.5 and
            ' EL(30) = 85.
            Dim yStep As Double = (MyComb.EL(0) - MyComb.EL(nDIV)) / (nDIV)
            For I = 1 To nDIV - 1
                MyComb.EL(I) = MyComb.EL(0) - yStep * I
            Next I
        End Sub

        ''' <summary>
        ''' Copies the input settings and the color from S1 into S2 field by field. S2's result
        ''' arrays and result strings are left as they were, so a copy needs SetTrenchElevations
        ''' before it can be analyzed.
        ''' </summary>
        Sub Copy(ByRef S1 As SlurryCombination, ByRef S2 As SlurryCombination)
            S2.nD = S1.nD
            S2.IsActive = S1.IsActive
            S2.DSindex = S1.DSindex
            S2.MyStage = S1.MyStage
            S2.Windex = S1.Windex
            S2.MyMesh = S1.MyMesh
            S2.Top = S1.Top
            S2.SlurryEL = S1.SlurryEL
            S2.WaterEL = S1.WaterEL
            S2.X = S1.X
            S2.Y = S1.Y
            S2.SLcombIsCalculated = S1.SLcombIsCalculated
            S2.IncludeFluidFriction = S1.IncludeFluidFriction
            S2.BoringN = S1.BoringN
            S2.svf = S1.svf
            S2.svc = S1.svc
            S2.svW = S1.svW
            S2.svG = S1.svG
            S2.svGSL = S1.svGSL
            S2.svDslurry = S1.svDslurry
            S2.Dtrench = S1.Dtrench
            S2.Dslurry = S1.Dslurry
            S2.Gsl = S1.Gsl
            S2.SideCRed = S1.SideCRed
            S2.q = S1.q
            S2.Qindex = S1.Qindex
            S2.UseCustomQ = S1.UseCustomQ
            S2.Ls = S1.Ls
            S2.W = S1.W
            S2.GelStrength = S1.GelStrength
            S2.UseIncreaseInC_Gel = S1.UseIncreaseInC_Gel
            S2.Cred = S1.Cred
            S2.IntelligentSearch = S1.IntelligentSearch
            S2.StartAminus = S1.StartAminus
            S2.StartAplus = S1.StartAplus
            S2.UseActive2D = S1.UseActive2D
            S2.UseFSNoWater = S1.UseFSNoWater
            S2.UseVerticalSlices = S1.UseVerticalSlices
            S2.MyColor = S1.MyColor

        End Sub
        ''' <summary>
        ''' Array copy: S2 is reallocated with the same upper bound and filled with new instances,
        ''' so later edits of S2 entries do not reach S1. A null S1 gives a null S2.
        ''' </summary>
        Sub Copy(S1() As SlurryCombination, ByRef S2() As SlurryCombination)
            If S1 Is Nothing Then
                S2 = Nothing
                Exit Sub
            End If

            Dim n As Integer = S1.GetUpperBound(0)
            ReDim S2(n)
            For i As Integer = 0 To n
                S2(i) = New SlurryCombination
                S1(i).Copy(S1(i), S2(i))
            Next i

        End Sub

        ''' <summary>
        ''' Writes one record with fields separated by DIVS and ending in CrLf. The field order is
        ''' the file format: FromString reads the fields in exactly this order, so a field added
        ''' here must be added at the same position there. An empty name is replaced by a space on
        ''' the object itself, which keeps the first field non-empty.
        ''' </summary>
        Overloads Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            If name = "" Then name = " "
            ToString = name & DIVS
            ToString = ToString & nD & DIVS
            ToString = ToString & IsActive & DIVS
            ToString = ToString & DSindex & DIVS
            ToString = ToString & MyStage & DIVS
            ToString = ToString & Windex & DIVS
            ToString = ToString & MyMesh & DIVS
            ToString = ToString & Top & DIVS
            ToString = ToString & SlurryEL & DIVS
            ToString = ToString & WaterEL & DIVS
            ToString = ToString & X & DIVS
            ToString = ToString & Y & DIVS
            ToString = ToString & SLcombIsCalculated & DIVS
            ToString = ToString & IncludeFluidFriction & DIVS
            ToString = ToString & BoringN & DIVS
            ToString = ToString & svf & DIVS
            ToString = ToString & svc & DIVS
            ToString = ToString & svW & DIVS
            ToString = ToString & svG & DIVS
            ToString = ToString & svGSL & DIVS
            ToString = ToString & svDslurry & DIVS
            ToString = ToString & Dtrench & DIVS
            ToString = ToString & Dslurry & DIVS
            ToString = ToString & Gsl & DIVS
            ToString = ToString & SideCRed & DIVS
            ToString = ToString & q & DIVS
            ToString = ToString & Qindex & DIVS
            ToString = ToString & UseCustomQ & DIVS
            ToString = ToString & Ls & DIVS
            ToString = ToString & W & DIVS
            ToString = ToString & GelStrength & DIVS
            ToString = ToString & UseIncreaseInC_Gel & DIVS
            ToString = ToString & IntelligentSearch & DIVS
            ToString = ToString & StartAminus & DIVS
            ToString = ToString & StartAplus & DIVS
            ToString = ToString & UseActive2D & DIVS
            ToString = ToString & UseFSNoWater & DIVS
            ToString = ToString & UseVerticalSlices & DIVS
            ToString = ToString & Cred & DIVS
            ' The color is stored as its 32-bit ARGB integer.
            ToString = ToString & MyColor.ToArgb & DIVS
            ToString = ToString & Print2D_Detailed & DIVS
            ToString = ToString & Print3D_Detailed & DIVS
            ToString = ToString & PrintFS_Enlarged & DIVS
            ' The last field ends with CrLf instead of DIVS, which is why FromString reads it up
            ' to CR.
            ToString = ToString & PrintTH_Enlarged & vbCrLf

        End Function
        ''' <summary>
        ''' Reads a record written by ToString, with GetTextToCharNew advancing nC past each field.
        ''' Each value converts implicitly from text to the field type, so the order must match
        ''' ToString exactly or values land in the wrong fields or fail to convert.
        ''' </summary>
        Function FromString(ByRef e As String, ByRef nC As Integer, ByRef D As String, ByRef MyVER As Double) As String
            name = GetTextToCharNew(e, nC, D)
            nD = GetTextToCharNew(e, nC, D)
            IsActive = GetTextToCharNew(e, nC, D)
            DSindex = GetTextToCharNew(e, nC, D)
            MyStage = GetTextToCharNew(e, nC, D)
            Windex = GetTextToCharNew(e, nC, D)
            MyMesh = GetTextToCharNew(e, nC, D)
            Top = GetTextToCharNew(e, nC, D)
            SlurryEL = GetTextToCharNew(e, nC, D)
            WaterEL = GetTextToCharNew(e, nC, D)
            X = GetTextToCharNew(e, nC, D)
            Y = GetTextToCharNew(e, nC, D)
            SLcombIsCalculated = GetTextToCharNew(e, nC, D)
            IncludeFluidFriction = GetTextToCharNew(e, nC, D)
            BoringN = GetTextToCharNew(e, nC, D)
            svf = GetTextToCharNew(e, nC, D)
            svc = GetTextToCharNew(e, nC, D)
            svW = GetTextToCharNew(e, nC, D)
            svG = GetTextToCharNew(e, nC, D)
            svGSL = GetTextToCharNew(e, nC, D)
            svDslurry = GetTextToCharNew(e, nC, D)
            Dtrench = GetTextToCharNew(e, nC, D)
            Dslurry = GetTextToCharNew(e, nC, D)
            Gsl = GetTextToCharNew(e, nC, D)
            SideCRed = GetTextToCharNew(e, nC, D)
            q = GetTextToCharNew(e, nC, D)
            Qindex = GetTextToCharNew(e, nC, D)
            UseCustomQ = GetTextToCharNew(e, nC, D)
            Ls = GetTextToCharNew(e, nC, D)
            W = GetTextToCharNew(e, nC, D)
            GelStrength = GetTextToCharNew(e, nC, D)
            UseIncreaseInC_Gel = GetTextToCharNew(e, nC, D)
            IntelligentSearch = GetTextToCharNew(e, nC, D)
            StartAminus = GetTextToCharNew(e, nC, D)
            StartAplus = GetTextToCharNew(e, nC, D)
            UseActive2D = GetTextToCharNew(e, nC, D)
            UseFSNoWater = GetTextToCharNew(e, nC, D)
            UseVerticalSlices = GetTextToCharNew(e, nC, D)
            Cred = GetTextToCharNew(e, nC, D)
            ' MyColor stays black until the stored ARGB integer has been read and converted.
            MyColor = Color.Black
            Dim qq As Integer
            qq = GetTextToCharNew(e, nC, D)
            MyColor = Color.FromArgb(qq)
            Print2D_Detailed = GetTextToCharNew(e, nC, D)
            Print3D_Detailed = GetTextToCharNew(e, nC, D)
            PrintFS_Enlarged = GetTextToCharNew(e, nC, D)
            PrintTH_Enlarged = GetTextToCharNew(e, nC, vbCr)
        End Function
        ''' <summary>
        ''' Writes a start marker, the array's upper bound (−1 when S is null), a marker line plus a
        ''' ToString record for each entry, and an end marker. Example: two combinations write 1 on
        ''' the count line.
        ''' </summary>
        Function SaveCombsToString(ByRef S() As SlurryCombination, ByRef MyVER As Double, ByRef DIVS As String) As String
            SaveCombsToString = "* START SLURRY TRENCH STABILITY ANALYSIS FS" & vbCrLf
            Dim n As Integer
            If S Is Nothing Then
                n = -1
                SaveCombsToString = SaveCombsToString & n & vbCrLf
            Else
                n = S.GetUpperBound(0)
                SaveCombsToString = SaveCombsToString & n & vbCrLf
                For I = 0 To S.GetUpperBound(0)
                    SaveCombsToString = SaveCombsToString & "* Trench combination " & I & vbCrLf
                    SaveCombsToString = SaveCombsToString & S(I).ToString(DIVS, MyVER)

                Next I
            End If
            SaveCombsToString = SaveCombsToString & "* END START SLURRY TRENCH STABILITY ANALYSIS FS" & vbCrLf
        End Function
        ''' <summary>
        ''' Reads the block written by SaveCombsToString. The start marker is optional: if the first
        ''' line is not the marker, that line is taken as the count. The count is an upper bound, so
        ''' n = 1 creates two entries and −1 leaves S null.
        ''' </summary>
        Sub OpenCombsFromString(ByRef e As String, ByRef nC As String, ByRef S() As SlurryCombination, ByRef MyVER As Double, ByRef DIVS As String)
            Dim MyS As String = GetTextToCharNew(e, nC, vbCr)
            Dim n As Integer

            Select Case MyS
                Case "* START SLURRY TRENCH STABILITY ANALYSIS FS"
                    MyS = GetTextToCharNew(e, nC, vbCr)
            End Select
            n = MyS
            If n >= 0 Then
                ReDim S(0 To n)
                For I = 0 To n
                    ' Skips the per-combination marker line that precedes each record.
                    MyS = GetTextToCharNew(e, nC, vbCr)
                    S(I) = New SlurryCombination
                    S(I).FromString(e, nC, DIVS, MyVER)

                Next I
            Else
                S = Nothing
            End If
            ' Consumes the end marker so the caller's position nC ends up after the block.
            MyS = GetTextToCharNew(e, nC, vbCr)
        End Sub

        ''' <summary>
        ''' Runs the analysis for each entry of SL. Setup (mesh, nD, boring, elevations) is done on
        ''' SL(I), but the analysis reads from and writes to the module array SLcomb(I), so SLcomb
        ''' needs at least as many entries and is normally the same array as SL. An exception in one
        ''' entry shows a message box, marks that entry not calculated, and the loop goes on.
        ''' </summary>
        Sub AnalyzeTrenchStabilityT(ByRef SL() As SlurryCombination, ByRef DS() As DesignSection, ByRef P3 As Project3D_Deep)

            Dim B As New Boring(False, False)
            ' A fresh default soil code handed to the slice solution.
            Dim tempUserCode As New General_SoilCode
            Reset_SoilCode(tempUserCode)
            For I As Integer = 0 To SL.GetUpperBound(0)
                MOD_SlurryTrench.SLcomb(I).Results2D = " "
                MOD_SlurryTrench.SLcomb(I).Results3D = " "
                Try
                    ' A zero mesh would make nD infinite, so 1 is used instead. nD = Dtrench /
                    ' MyMesh is converted to Integer by rounding to nearest with ties to even, so
                    ' 15 / 2 = 7.5 gives 8 divisions.
                    If SL(I).MyMesh = 0.0# Then SL(I).MyMesh = 1.0#
                    SL(I).nD = SL(I).Dtrench / SL(I).MyMesh
                    SL(I).BoringN = DS(SL(I).DSindex).BoringIndex
                    ' MyN receives the combination index I, and DR_Side 0 keeps the wall's own X.
                    SL(I).SetTrenchElevations(SL(I), I, SL(I).nD, DS(SL(I).DSindex), SL(I).MyStage, 0, P3)
                    ' Design sections in custom-line mode use the slice-based solution; the others
                    ' use the closed-form wedge with Ls as the depth limit for the
                    ' effective-stress cap.
                    If Not DS(SL(I).DSindex).UseCustomLineMode Then
                        PanelStability(MOD_SlurryTrench.SLcomb(I), MOD_SlurryTrench.SLcomb(I).Results2D, MOD_SlurryTrench.SLcomb(I).Results3D, SL(I).MyStage, DS(SL(I).DSindex), P3.Borings(DS(SL(I).DSindex).BoringIndex), SL(I).Ls, P3.Soils)
                    Else
                        PanelStabilitySlopeSolution(MOD_SlurryTrench.SLcomb(I), MOD_SlurryTrench.SLcomb(I).Results2D, MOD_SlurryTrench.SLcomb(I).Results3D, SL(I).MyStage, DS(SL(I).DSindex), P3.Borings(DS(SL(I).DSindex).BoringIndex), P3.Soils, tempUserCode, P3)
                    End If


                    MOD_SlurryTrench.SLcomb(I).SLcombIsCalculated = True
                Catch ex As Exception
                    MOD_SlurryTrench.SLcomb(I).SLcombIsCalculated = False
                    MsgBox(ex.ToString)
                End Try
            Next I
        End Sub
        ''' <summary>
        ''' Analyzes one combination for a given design section and side. Setup is done on SL, but
        ''' the analysis reads geometry, node elevations and arrays from SLcombRES and writes its
        ''' results there, so the two are expected to be the same object or SLcombRES must already
        ''' match SL. Llimit replaces Ls as the cap depth, and the caller supplies the custom-line
        ''' mode.
        ''' </summary>
        Sub AnalyzeTrenchStabilityT(ByRef SL As SlurryCombination, ByRef DS As DesignSection, ByRef SLcombRES As SlurryCombination, ByRef UseCustomLineMode As Boolean, Llimit As Double, ByRef DR_Side As Integer, ByRef P3 As Project3D_Deep)


            Dim tempUserCode As New General_SoilCode
            Reset_SoilCode(tempUserCode)

            SLcombRES.Results2D = " "
            SLcombRES.Results3D = " "
            Try
                If SL.MyMesh = 0.0# Then SL.MyMesh = 1.0#
                SL.nD = SL.Dtrench / SL.MyMesh
                SL.BoringN = DS.BoringIndex
                SL.SetTrenchElevations(SL, 0, SL.nD, DS, SL.MyStage, DR_Side, P3)

                If Not UseCustomLineMode Then
                    PanelStability(SLcombRES, SLcombRES.Results2D, SLcombRES.Results3D, SL.MyStage, DS, P3.Borings(DS.BoringIndex), Llimit, P3.Soils)
                Else
                    PanelStabilitySlopeSolution(SLcombRES, SLcombRES.Results2D, SLcombRES.Results3D, SL.MyStage, DS, P3.Borings(DS.BoringIndex), P3.Soils, tempUserCode, P3)
                End If


                SLcombRES.SLcombIsCalculated = True
            Catch ex As Exception
                SLcombRES.SLcombIsCalculated = False
                MsgBox(ex.ToString)
            End Try

        End Sub


        Sub PanelStability(ByRef MySLcomb As SlurryCombination, ByRef RS2D As String, ByRef RS3D As String, ByRef MyStage As Integer, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef LSlim As Double, ByRef Soils As List(Of Soil))
            Dim UseBottomDriving As Boolean = True
            Dim MyKo As Double, MyFR As Double
            ' Slurry unit weight converted to force units.
            Dim gD As Double = (MySLcomb.Gsl + MySLcomb.svGSL) * DS.ProjectInfo.ConvG
            Dim Ls As Double = MySLcomb.Ls
            Dim MyBor As Integer = MySLcomb.BoringN
            ' Water elevation at the trench X for this stage, then lowered by svW.
            Dim WaterEL As Double = Water_EL(MyStage, MySLcomb.X, DS, 0, DS.Staging(0).S(MyStage))
            WaterEL = WaterEL - MySLcomb.svW
            Dim n As Integer = MySLcomb.nD
            Dim MyLay As Integer = 0
            Dim gwt As Double = DS.Staging(0).Water.g * DS.ProjectInfo.ConvG
            Dim q As Double = MySLcomb.q
            Dim delP As Double = 0.0#
            Dim Qs As Double = 0.0#
            Dim UseCustomQ As Boolean = MySLcomb.UseCustomQ
            Dim UseCustomQ1 As Boolean = True
            ' Per-node arrays: MyEH total vertical stress, MyEV and MyEH2 effective vertical
            ' stress, MyEP lateral pressure; EQ stays 0 throughout.
            Dim MyEH(n) As Double, MyEH2(n) As Double, MyEV(n) As Double, MyEP(n) As Double, EQ(n) As Double
            Dim Ka(MyB.Nlayers) As Double, Kp(MyB.Nlayers) As Double


            Dim PtotalDriving As Double = 0.0#
            Dim WtTrench(n) As Double
            ' Slurry depth below the top including its offset; a negative value means slurry above
            ' the top.
            Dim dD As Double = MySLcomb.Dslurry + MySLcomb.svDslurry
            Dim UseVerticalSlices As Boolean = MySLcomb.UseVerticalSlices
            Dim IncludeFluidFriction As Boolean = MySLcomb.IncludeFluidFriction
            Dim VerSur As Double = 0.0#
            Dim lFR(n) As Double, lc(n) As Double

            Dim myfont As New Font("Times New Roman", 8)
            Dim MypenB As New SolidBrush(Color.Black)
            Dim MyCatB As String = ""
            Dim U1 As Integer = 0
            ' Divisor for the forces written to the text rows: 1000 unless the unit system is 2.
            Dim pw As Double = 1000.0#
            If DS.ProjectInfo.UnitSystem = 2 Then pw = 1.0#
            ' The default scan covers 1 to 55 degrees; the intelligent search narrows it from the
            ' third node on.
            Dim MyAstep As Double = 1.0#
            Dim MyAmax As Double = 55.0#
            Dim StartAminus As Double = MySLcomb.StartAminus
            Dim StartAplus As Double = MySLcomb.StartAplus
            ' This factor multiplies only the side cohesion Tc.
            Dim F_Cr As Double = 1.0# - (MySLcomb.Cred / 100.0#)
            Dim kaC As Double = 1.0#
            Dim yj As Integer
            Dim Pub As Double, Puby As Double, Pubx As Double, Pf As Double
            Dim Tc As Double, Tq As Double, Tp As Double, Cf As Double
            Dim IntegrateSoilDriving As Double, Ptotal As Double, ynn As Double, Qn As Double, Pline As Double
            Dim TotalW As Double
            Dim Tres As Double, TotalR As Double, FS As Double, Fs2 As Double
            Dim kaT As Double, kach As Double, VPh As Double, VPh2 As Double
            ' Starting values: a node's factors and angles are replaced when the scan finds a
            ' lower factor, and node 0 is set to 0 at the end.
            For I = 0 To n
                MySLcomb.FSsimpleWedge(I) = 1000.0#
                MySLcomb.FSpanel(I) = 1000.0#
                MySLcomb.ThetaPanel(I) = 45
                MySLcomb.ThetaPanel2(I) = 45
            Next I
            ' yy1 is the depth of the water table below the trench top, the datum of PressureH; it
            ' is negative when water stands above.
            Dim yy1 As Double = MySLcomb.EL(0) - WaterEL
            Dim qql As Integer
            Dim TestVar As Integer
            Dim MypsCode As Integer
            Dim DeltaG As Double
            Dim F1 As Double
            qql = MyB.Nlayers
            ' Per-layer ratios indexed 1..Nlayers: Ka holds 1 − sin φ and Kp holds (1 − sin φ)/(1
            ' + sin φ), with φ including svf. For φ = 30 this gives Ka = 0.5 and Kp = 0.333.
            For m1 = 1 To MyB.Nlayers
                kaC = 1.0#
                U1 = 0
                If Soils(MyB.MyLayers(m1).LayerIndx).UseInVariation Then U1 = 1
                F1 = Soils(MyB.MyLayers(m1).LayerIndx).FR
                ' For soil type 1, undrained mode 1 drops friction, and mode 2 drops it only when
                ' the soil is not drained; mode 0 keeps it.
                If Soils(MyB.MyLayers(m1).LayerIndx).SoilType = 1 Then
                    Select Case DS.Stages(MySLcomb.MyStage).UndrainedAnalysis
                        Case 0
                        Case 1
                            F1 = 0.0#
                        Case 2
                            If Soils(MyB.MyLayers(m1).LayerIndx).IsDrained = False Then F1 = 0.0#
                    End Select
                End If
                ' If adding svf would make φ negative, kaC = 0 leaves svf out. Example: φ = 5 and
                ' svf = −10 give −5 < 0, so φ = 5 is used alone.
                If F1 + (U1 * MySLcomb.svf) < 0.0# Then kaC = 0.0#

                Ka(m1) = 1 - Math.Sin(((F1 + (kaC * MySLcomb.svf)) * Math.PI) / 180)
                Kp(m1) = (1 - Math.Sin(((F1 + (kaC * MySLcomb.svf)) * Math.PI) / 180)) / (1 + Math.Sin(((F1 + (kaC * MySLcomb.svf)) * Math.PI) / 180))

            Next m1
            qql = 1
            Dim PW_Y As Double = 0.0#
            MyEH(0) = 0.0#
            MyEH2(0) = 0.0#

            MyEH(1) = 0.0#
            lFR(0) = (Soils(MyB.MyLayers(0).LayerIndx).FR * Math.PI) / 180.0#
            ' When the water table is above the top (yy1 < 0), the vertical stress at the top
            ' starts with the water column, gwt times its height.
            If yy1 < 0.0# Then
                MyEH(0) = Math.Abs(gwt * yy1)
            End If

            ' First pass: walks down the nodes accumulating total vertical stress, pore pressure
            ' below WaterEL, effective stress and lateral pressure, while tracking the current
            ' layer in qql.
            For I = 1 To n
                MypsCode = MyB.MyLayers(qql).LayerIndx
                Try
                    ' qql moves to the next layer when the node drops below that layer's top, at
                    ' most one layer per node. Any exception from the lookup is swallowed and qql
                    ' stays put, and the clamp keeps it within Nlayers.
                    If MySLcomb.EL(I) < MyB.MyLayers(qql + 1).EL Then
                        qql = qql + 1
                    End If
                Catch ex As Exception

                End Try
                If qql > MyB.Nlayers Then qql = MyB.Nlayers

                If Soils(MypsCode).UseInVariation Then
                    TestVar = 1
                Else
                    TestVar = 0
                End If
                ' Friction in radians and cohesion in force units; for soil type 1 the undrained
                ' modes switch to φ = 0 and Su, as above.
                lFR(I) = (Soils(MypsCode).FR * Math.PI) / 180.0#
                lc(I) = Soils(MypsCode).c * DS.ProjectInfo.ConvC
                If Soils(MypsCode).SoilType = 1 Then
                    Select Case DS.Stages(MySLcomb.MyStage).UndrainedAnalysis
                        Case 0
                        Case 1
                            lFR(I) = 0.0#
                            lc(I) = Soils(MypsCode).Su
                        Case 2
                            If Soils(MypsCode).IsDrained = False Then
                                lFR(I) = 0.0#
                                lc(I) = Soils(MypsCode).Su * DS.ProjectInfo.ConvC
                            End If
                    End Select
                End If

                ' Saturated unit weight gt at or below the water level and gd above it, plus svG
                ' for varied layers, floored at 0. Example: gd = 18 over a 0.5 step adds 9 to
                ' MyEH.
                If MySLcomb.EL(I) <= WaterEL Then
                    DeltaG = Soils(MypsCode).gt + (MySLcomb.svG * TestVar)
                Else
                    DeltaG = Soils(MypsCode).gd + MySLcomb.svG * TestVar
                End If
                DeltaG = Math.Max(DeltaG, 0.0#) * DS.ProjectInfo.ConvG
                MyEH(I) = MyEH(I - 1) + DeltaG * (MySLcomb.EL(I - 1) - MySLcomb.EL(I))
                Dim gwtT As Double = 0.0#
                If (MySLcomb.EL(I) <= WaterEL) Then
                    gwtT = DS.Staging(0).Water.g * (WaterEL - MySLcomb.EL(I)) * DS.ProjectInfo.ConvG
                End If
                ' Effective stress is total stress minus water pressure, Water.g times (WaterEL −
                ' EL(I)) times ConvG.
                MyEV(I) = MyEH(I) - gwtT
                MyEH2(I) = MyEH(I) - gwtT
                If Soils(MypsCode).UseInVariation Then
                    TestVar = 1
                Else
                    TestVar = 0
                End If
                ' MyKo holds the layer cohesion before ConvC is applied.
                MyKo = Soils(MypsCode).c
                If Soils(MypsCode).SoilType = 1 Then
                    Select Case DS.Stages(MySLcomb.MyStage).UndrainedAnalysis
                        Case 0
                        Case 1
                            lFR(I) = 0.0#
                            lc(I) = Soils(MypsCode).Su
                        Case 2
                            If Soils(MypsCode).IsDrained = False Then
                                lFR(I) = 0.0#
                                lc(I) = Soils(MypsCode).Su
                            End If
                    End Select
                End If
                ' MyEP = MyEV·Kp − 2c·√Kp using the ratio of the tracked layer, floored at 0
                ' below. Example: MyEV = 50, Kp = 0.333, c = 5 gives 16.65 − 5.77 = 10.9.
                MyEP(I) = (MyEV(I) * Kp(qql)) - (2 * (MyKo + (TestVar * MySLcomb.svc)) * DS.ProjectInfo.ConvC * (Kp(qql) ^ 0.5))
                ' With UseActive2D and a uniform surcharge, q·Kp is added to MyEP; the other case
                ' adds EQ, which is 0.
                If MySLcomb.UseActive2D Then
                    Select Case MySLcomb.UseCustomQ
                        Case False
                            MyEP(I) = MyEP(I) + MySLcomb.q * Kp(qql)
                            EQ(I) = 0.0#
                        Case UseBottomDriving
                            EQ(I) = 0.0#
                            MyEP(I) = MyEP(I) + EQ(I)
                    End Select
                End If

                MyEP(I) = Math.Max(MyEP(I), 0.0#)
                If (MySLcomb.EL(I) - MySLcomb.EL(n)) > MySLcomb.Dtrench - LSlim Then
                    PW_Y = MyEV(I)
                End If
            Next I
            kaC = 1.0#
            ' Caps the effective stress at every node to PW_Y, so side friction deeper down uses
            ' the stress reached near LSlim. If no node lies within LSlim of the top, PW_Y stays 0
            ' and all MyEV become 0.
            For iw As Integer = 0 To n
                If MyEV(iw) > PW_Y Then MyEV(iw) = PW_Y
            Next iw


            PtotalDriving = 0.0#
            Dim PassA As Double
            Dim PassC As Double
            Dim PassB As Double
            For I = 1 To n
                Dim PressureH As Double = MySLcomb.EL(0) - MySLcomb.EL(I)
                Dim Pressurey As Double
                ' Slurry force on the panel face, times Ls. With the slurry level dD below the top
                ' it is triangular, gD·(H − dD)²/2; e.g. gD = 11.2, H = 10, dD = 0.6, Ls = 5 gives
                ' 11.2·44.18·5 ≈ 2474. With dD < 0 it is a trapezoid from gD·|dD| to gD·(H − dD).
                ' It is 0 while the tip is above the slurry level.
                If dD >= 0.0# Then
                    Pressurey = gD * ((PressureH - dD) ^ 2) / 2.0# * Ls
                ElseIf dD < 0.0# Then
                    Pressurey = gD * PressureH * ((PressureH - (2 * dD)) / 2.0#) * Ls
                End If
                If PressureH <= dD Then Pressurey = 0.0#
                qql = 1
                Dim U As Integer = 1
                Dim pheiW As Double = 0.0#


                ' pheiW sums slice thickness times tan φ (φ including svf for varied layers) from
                ' the top down to node I, skipping layers with φ ≤ 0; it gives the mean friction
                ' used on the base.
                For U = 1 To I
                    Try
                        If MySLcomb.EL(U) < MyB.MyLayers(qql + 1).EL Then
                            qql = qql + 1
                        End If
                    Catch ex As Exception

                    End Try
                    If qql > MyB.Nlayers Then qql = MyB.Nlayers

                    If Soils(MyB.MyLayers(qql).LayerIndx).UseInVariation Then
                        TestVar = 1
                    Else
                        TestVar = 0
                    End If
                    F1 = Soils(MyB.MyLayers(qql).LayerIndx).FR + (TestVar * MySLcomb.svf)
                    If F1 > 0.0# Then
                        pheiW = pheiW + (MySLcomb.EL(U - 1) - MySLcomb.EL(U)) * Math.Tan(((F1) * Math.PI) / 180.0#)
                    End If
                Next U
                Dim MinFS As Double = 1001.0#
                Dim MinFS2 As Double = 1001.0#
                ' Trapezoidal integral of MyEP from the top to node I, times the length. It
                ' accumulates across nodes and is used only by the UseActive2D factor and the 2D
                ' rows.
                PtotalDriving = PtotalDriving + (((MyEP(I) + MyEP(I - 1)) * (MySLcomb.EL(I - 1) - MySLcomb.EL(I))) * MySLcomb.Ls / 2)
                Dim Total_Tow As Double = 0.0#
                ' Before each node the scan start is clamped to at most 45 degrees and the end to
                ' at most 65.
                MyAstep = Math.Min(MyAstep, 45)
                MyAmax = Math.Min(MyAmax, 65)
                ' yj is an Integer, so the bounds are rounded and the angle steps by one degree.
                For yj = MyAstep To MyAmax
                    Tq = 0.0#
                    Tc = 0.0#
                    Tp = 0.0#
                    Cf = 0.0#
                    ' Water uplift on the wedge base along its length H / cos yj; Puby and Pubx
                    ' are its vertical and horizontal parts. yy1 is fixed and H grows with I, so
                    ' these stay zero at nodes above the water table and are recomputed at every
                    ' node below it. Example: yy1 = 2, H = 10, gwt = 9.81, yj = 45 gives
                    ' 64·9.81/1.414 ≈ 444 per unit of Ls.
                    If PressureH > yy1 Then
                        If yy1 >= 0.0# Then
                            Pub = (((PressureH - yy1) ^ 2) * gwt) / (2 * Math.Cos(((yj) * Math.PI) / 180.0#)) * Ls
                        End If
                        If yy1 < 0.0# Then
                            Pub = ((PressureH - (2 * yy1)) * PressureH * gwt) / (2 * Math.Cos(((yj) * Math.PI) / 180.0#)) * Ls
                        End If
                        Puby = (Pub * Math.Sin(((yj) * Math.PI) / 180.0#))
                        Pubx = (Pub * Math.Cos(((yj) * Math.PI) / 180.0#))
                    End If
                    ' Surcharge on the wedge top: top width H·tan yj, times Ls, times q.
                    If UseCustomQ = False Then Pf = PressureH * Math.Tan(((yj) * Math.PI) / 180.0#) * Ls * q
                    If UseCustomQ Then Pf = VerticalSurcharge(Ls, 0.0#, PressureH * Math.Tan(((yj) * Math.PI) / 180.0#))

                    qql = 1
                    IntegrateSoilDriving = 0.0#
                    Tc = 0.0#
                    Tq = 0.0#
                    Tp = 0.0#
                    Cf = 0.0#
                    VerSur = 0.0#
                    ' For slice J between EL(J−1) and EL(J), VPh and VPh2 are the wedge widths at
                    ' the slice top and bottom, so (VPh + VPh2)/2·PassA is that slice's area on
                    ' one side face.
                    For J = 1 To I
                        VPh = (MySLcomb.EL(J - 1) - MySLcomb.EL(I)) * Math.Tan(((yj) * Math.PI) / 180.0#)
                        VPh2 = (MySLcomb.EL(J) - MySLcomb.EL(I)) * Math.Tan(((yj) * Math.PI) / 180.0#)

                        Try
                            If MySLcomb.EL(J) < MyB.MyLayers(qql + 1).EL Then
                                qql = qql + 1
                            End If
                        Catch ex As Exception

                        End Try
                        If qql > MyB.Nlayers Then qql = MyB.Nlayers

                        If Soils(MyB.MyLayers(qql).LayerIndx).UseInVariation Then
                            TestVar = 1
                        Else
                            TestVar = 0
                        End If
                        PassA = MySLcomb.EL(J - 1) - MySLcomb.EL(J)
                        MyKo = Soils(MyB.MyLayers(qql).LayerIndx).c
                        MyFR = Soils(MyB.MyLayers(qql).LayerIndx).FR
                        ' Here soil type 1 loses friction in all three modes; modes 1 and 2 also
                        ' switch cohesion to Su, and mode 2 does so only for undrained soil.
                        If Soils(MyB.MyLayers(qql).LayerIndx).SoilType = 1 Then
                            Select Case DS.Stages(MySLcomb.MyStage).UndrainedAnalysis
                                Case 0
                                    MyFR = 0.0#
                                Case 1
                                    MyFR = 0.0#
                                    MyKo = Soils(MyB.MyLayers(qql).LayerIndx).Su
                                Case 2
                                    If Soils(MyB.MyLayers(qql).LayerIndx).IsDrained = False Then
                                        MyFR = 0.0#
                                        MyKo = Soils(MyB.MyLayers(qql).LayerIndx).Su
                                    End If
                            End Select
                        End If
                        ' Side cohesion on one face: reduced cohesion times the slice's face area.
                        Tc = Tc + F_Cr * Math.Max(0.0#, MyKo + (TestVar * MySLcomb.svc)) * DS.ProjectInfo.ConvC * (VPh2 + VPh) * PassA / 2
                        PassC = Math.Max(0.0#, (MyFR + TestVar * MySLcomb.svf))
                        ' Side friction on one face: KoNC times σ′v (already capped at PW_Y) times
                        ' the area times tan φ.
                        Tq = Tq + (Soils(MyB.MyLayers(qql).LayerIndx).KoNC * MyEV(J) * (VPh2 + VPh) * PassA / 2 * Math.Tan((PassC * Math.PI) / 180.0#))

                        ' Surcharge side friction applies only within Ls of the top and tapers
                        ' linearly, full at the top and zero at depth Ls.
                        If MySLcomb.EL(J) >= (MySLcomb.EL(0) - Ls) Then
                            If UseCustomQ = False Then Tp = Tp + (q * Ka(qql) * (VPh2 + VPh) * PassA * (Ls - (MySLcomb.EL(0) - MySLcomb.EL(J))) / Ls / 2)
                            If UseCustomQ Then
                                delP = Pf / (Ls * PressureH * Math.Tan(((yj) * Math.PI) / 180.0#))
                                Tp = Tp + (delP * Ka(qql) * (VPh2 + VPh) * (Ls - (MySLcomb.EL(0) - MySLcomb.EL(J))) / Ls)
                                If UseCustomQ1 Then Tp = 0.0#
                            End If

                        End If

                        ' Base cohesion: c times Ls times the base length of the slice, PassA /
                        ' cos yj.
                        Cf = Cf + (((MyKo + (TestVar * MySLcomb.svc)) * DS.ProjectInfo.ConvC) * Ls * (PassA) / Math.Cos(((yj) * Math.PI) / 180.0#))
                        kaC = 1.0#

                        ' The choice between gt and gd is made for the whole wedge, by whether the
                        ' tip is at or below the water table; slice weight is γ·Ls·area with γ +
                        ' svG floored at 0.1.
                        If PressureH >= yy1 Then
                            DeltaG = Soils(MyB.MyLayers(qql).LayerIndx).gt
                        Else
                            DeltaG = Soils(MyB.MyLayers(qql).LayerIndx).gd
                        End If
                        IntegrateSoilDriving = IntegrateSoilDriving + (Ls * Math.Max(0.1, DeltaG + (TestVar * MySLcomb.svG)) * DS.ProjectInfo.ConvG) * (VPh2 + VPh) * PassA / 2
                        ' With vertical slices, side friction is summed per slice as thickness·tan
                        ' φ·mean σ′·Ls, because the division and multiplication by cos yj cancel.
                        If UseVerticalSlices Then
                            Dim tDX As Double = (MySLcomb.EL(J - 1) - MySLcomb.EL(J)) / Math.Cos(((yj) * Math.PI) / 180.0#)
                            VerSur = VerSur + (tDX * Math.Tan(lFR(J)) * (MyEH2(J - 1) + MyEH2(J)) / 2 * Math.Cos(((yj) * Math.PI) / 180.0#) * Ls)
                        End If
                    Next J
                    ' Vertical load is weight plus surcharge minus vertical uplift; ynn is the
                    ' horizontal water push minus the slurry force.
                    Ptotal = IntegrateSoilDriving + Pf - Puby
                    ynn = Pubx - Pressurey
                    ' Qn and Pline satisfy Ptotal = Qn·sin yj + Pline·cos yj and Pline·sin yj =
                    ' ynn + Qn·cos yj; Pline is stored as MyFXreq. Example: yj = 45, Ptotal = 100,
                    ' ynn = 20 give Qn = 80/1.414 = 56.6 and Pline = 84.9.
                    Qn = (Ptotal - ynn / Math.Tan(((yj) * Math.PI) / 180.0#)) / ((Math.Sin(((yj) * Math.PI) / 180.0#)) + (Math.Cos(((yj) * Math.PI) / 180.0#)) / Math.Tan(((yj) * Math.PI) / 180.0#))
                    Pline = ((ynn + (Qn * Math.Cos(((yj) * Math.PI) / 180.0#))) / Math.Sin(((yj) * Math.PI) / 180.0#))
                    PassB = pheiW / Math.Cos(((yj) * Math.PI) / 180.0#)
                    ' PassB / (PressureH / cos yj) reduces to pheiW / PressureH, the
                    ' depth-weighted mean of tan φ above this level, so this is Qn times the
                    ' average friction coefficient.
                    TotalW = ((Qn * PassB) / ((PressureH) / Math.Cos(((yj) * Math.PI) / 180.0#)))
                    ' With vertical slices VerSur replaces the base friction. IncludeFluidFriction
                    ' adds the positive net fluid force over cos yj, times the mean friction
                    ' coefficient pheiW/H.
                    If UseVerticalSlices Then
                        TotalW = VerSur
                        If IncludeFluidFriction Then TotalW = TotalW + ((Math.Max(Pressurey - Pubx, 0.0#) / Math.Cos(((yj) * Math.PI) / 180.0#)) * PassB / ((PressureH) / Math.Cos(((yj) * Math.PI) / 180.0#)))
                    End If
                    ' The 3D factor counts both side faces (Tc, Tp and Tq doubled) plus base
                    ' friction and cohesion, over Pline; Fs2 leaves the side terms out.
                    Tres = (2 * Tc) + (2 * Tp) + (2 * Tq) + TotalW + Cf
                    TotalR = TotalW + Cf
                    FS = Tres / Pline
                    Fs2 = TotalR / Pline
                    ' Keeps the terms of the lowest 3D factor; MinFS starts at 1001, so the first
                    ' factor below that is taken.
                    If FS < MinFS Then
                        MySLcomb.MyCf(I) = Cf
                        MySLcomb.MyFXreq(I) = Pline
                        MySLcomb.MyPf(I) = Pressurey
                        MySLcomb.MyPub(I) = Pub
                        MySLcomb.MyQn(I) = Qn
                        MySLcomb.MyTc(I) = Tc
                        MySLcomb.MyTq(I) = Tq
                        MySLcomb.MyTp(I) = Tp
                        MySLcomb.MyTres(I) = Tres
                        MySLcomb.MyTw(I) = TotalW
                        MySLcomb.FSpanel(I) = FS
                        MySLcomb.ThetaPanel(I) = yj
                        MinFS = FS
                        MyCatB = Math.Round(MySLcomb.EL(I), 2) & "," & Math.Round(FS, 3) & "," & Math.Round(yj, 1) & "," & Math.Round(Pressurey / pw, 1)
                        MyCatB = MyCatB & "," & Math.Round(Tres / pw, 1) & "," & Math.Round(Qn / pw, 1) & "," & Math.Round(Pf / pw, 1) & "," & Math.Round(Pub / pw, 1)
                    End If


                    ' The base-only minimum is tracked separately and may come from a different
                    ' angle.
                    If Fs2 < MinFS2 Then


                        If MySLcomb.UseActive2D = False Then MySLcomb.FSsimpleWedge(I) = Fs2
                        MinFS2 = Fs2
                        MySLcomb.ThetaPanel2(I) = yj
                    End If
                    ' With UseActive2D the 2D factor is the slurry force over the integrated
                    ' lateral pressure plus horizontal uplift, with the divisor at least 1 and the
                    ' result capped at 10. UseFSNoWater instead subtracts the uplift from the
                    ' slurry force. Example: 2474 / (1500 + 500) = 1.24.
                    If MySLcomb.UseActive2D Then
                        If MySLcomb.UseFSNoWater = False Then
                            Try
                                kaT = Total_Tow + PtotalDriving + Pubx
                                kaT = Math.Max(kaT, 1.0#)
                                kach = Pressurey / kaT
                                kach = Math.Min(kach, 10.0#)
                                MySLcomb.FSsimpleWedge(I) = kach
                            Catch
                                MySLcomb.FSsimpleWedge(I) = 10.0#
                            End Try
                        Else
                            Try
                                kaT = Total_Tow + PtotalDriving
                                kaT = Math.Max(kaT, 1.0#)
                                kach = (Pressurey - Pubx) / kaT
                                kach = Math.Min(kach, 10.0#)
                                MySLcomb.FSsimpleWedge(I) = kach
                            Catch
                                MySLcomb.FSsimpleWedge(I) = 10.0#
                            End Try
                        End If

                    End If

                Next yj
                ' One 3D row per node: elevation, factor, angle, then slurry force, resistance,
                ' Qn, surcharge and uplift divided by pw.
                RS3D = RS3D & MyCatB & vbCrLf
                If MySLcomb.UseActive2D Then

                    ' 2D row values are per unit length, divided by pw·Ls.
                    RS2D = RS2D & Math.Round(MySLcomb.EL(I), 2) & "," & Math.Round(MySLcomb.FSsimpleWedge(I), 3) & "," & Math.Round(Pressurey / (pw * MySLcomb.Ls), 1) & "," & Math.Round(PtotalDriving / (pw * MySLcomb.Ls), 1)
                    RS2D = RS2D & "," & Math.Round(Pubx / (pw * MySLcomb.Ls), 1) & "," & Math.Round(EQ(I) / pw, 3) & vbCrLf
                End If
                ' From node 2 on, the next node's scan runs from the lower critical angle minus
                ' StartAminus (at least 1) to the higher one plus StartAplus (at least 30).
                ' Example: 40 and 42 with margins 8 and 10 give 32 to 52.
                If MySLcomb.IntelligentSearch And I > 1 Then
                    MyAstep = Math.Min(MySLcomb.ThetaPanel(I), MySLcomb.ThetaPanel2(I)) - StartAminus
                    MyAstep = Math.Max(1.0#, MyAstep)
                    MyAmax = Math.Max(MySLcomb.ThetaPanel(I), MySLcomb.ThetaPanel2(I)) + StartAplus
                    MyAmax = Math.Max(30.0#, MyAmax)
                End If
            Next I
            RS3D = " " & vbCrLf & RS3D
            RS2D = " " & vbCrLf & RS2D

            ' Node 0 has no wedge, so its factors and angles are zeroed.
            MySLcomb.FSsimpleWedge(0) = 0.0#
            MySLcomb.FSpanel(0) = 0.0#
            MySLcomb.ThetaPanel(0) = 0.0#
            MySLcomb.ThetaPanel2(0) = 0.0#
        End Sub
        ''' <summary>
        ''' Slice-based variant. The first pass builds the same stresses as PanelStability; then,
        ''' for each node and angle, a straight sliding line runs from the node to the stage ground
        ''' and SlidingSurface computes slices, normal reactions and resistances. The result arrays
        ''' hold other quantities here: MyTc gets TotalQN, MyTp TotalC, MyQn the normal reaction
        ''' total, MyTw base friction and MyCf base cohesion.
        ''' </summary>
        Sub PanelStabilitySlopeSolution(ByRef MySLcomb As SlurryCombination, ByRef RS2D As String, ByRef RS3D As String, ByRef MyStage As Integer, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef P3 As Project3D_Deep)
            Dim UseBottomDriving As Boolean = True
            Dim MyKo As Double
            Dim gD As Double = (MySLcomb.Gsl + MySLcomb.svGSL) * DS.ProjectInfo.ConvG
            Dim MyLs As Double = MySLcomb.Ls
            Dim MyBor As Integer = MySLcomb.BoringN
            Dim WaterEL As Double = Water_EL(MyStage, MySLcomb.X, DS, 0, DS.Staging(0).S(MyStage))
            WaterEL = WaterEL - MySLcomb.svW
            Dim n As Integer = MySLcomb.nD
            Dim MyStage2 As Integer = MySLcomb.MyStage
            Dim MyLay As Integer = 0
            Dim gwt As Double = DS.Staging(0).Water.g * DS.ProjectInfo.ConvG
            Dim q As Double = MySLcomb.q
            Dim delP As Double = 0.0#
            Dim Qs As Double = 0.0#
            Dim UseCustomQ As Boolean = MySLcomb.UseCustomQ
            Dim UseCustomQ1 As Boolean = True
            Dim MyEH(n) As Double, MyEH2(n) As Double, MyEV(n) As Double, MyEP(n) As Double, EQ(n) As Double
            Dim Ka(MyB.Nlayers) As Double, Kp(MyB.Nlayers) As Double


            Dim PtotalDriving As Double = 0.0#
            Dim WtTrench(n) As Double
            Dim dD As Double = MySLcomb.Dslurry + MySLcomb.svDslurry
            ' Slurry level: Top of the instance running this method minus the slurry depth; each
            ' slice's fluid force receives it.
            Dim D0 As Double = Top - dD
            Dim UseVerticalSlices As Boolean = MySLcomb.UseVerticalSlices
            Dim IncludeFluidFriction As Boolean = MySLcomb.IncludeFluidFriction
            Dim VerSur As Double = 0.0#
            Dim lFR(n) As Double, lc(n) As Double

            Dim myfont As New Font("Times New Roman", 8)
            Dim MypenB As New SolidBrush(Color.Black)
            Dim MyCatB As String = ""
            Dim U1 As Integer = 0
            Dim pw As Double = 1000.0#
            If DS.ProjectInfo.UnitSystem = 2 Then pw = 1.0#
            Dim MyAstep As Double = 1.0#
            Dim MyAmax As Double = 55.0#
            Dim StartAminus As Double = MySLcomb.StartAminus
            Dim StartAplus As Double = MySLcomb.StartAplus
            Dim F_Cr As Double = 1.0# - (MySLcomb.Cred / 100.0#)
            Dim kaC As Double = 1.0#
            Dim slideS As New SlidingSurface
            Dim TempLine As New SurfaceLine
            ReDim TempLine.PT(1)
            Dim Slice As SlopePoint
            Dim SR As SlopeSearch
            ' Search settings of the design section's first slope search, set for a user-defined
            ' surface with Xc, Yc at the trench X and Top, 0.5 slice width and at least 3 slices.
            SR = DS.SlopeSR(0)
            SR.UseUserSurface = True
            SR.UseTensionCrack = False
            SR.Xc = MySLcomb.X
            SR.Yc = MySLcomb.Top
            SR.UseTensionCrack = False
            SR.DX = 0.5#
            SR.nMIN = 3
            Dim Checklimits As Dpoint, Upperlimits As Dpoint
            Dim LeftLimit As Double, rightlimit As Double
            Dim Ssurf() As Double, ssurf2() As Double
            ' Ground surface arrays of the stage, used when the slices are built.
            Call SlidingSurface.SetGroundSurfaceArray(MyStage2, DS, Ssurf, ssurf2, True)
            ' Slice width is the node spacing but no more than SR.DX; e.g. Dtrench 15 with n = 30
            ' gives 0.5.
            Dim DDx1 As Double = MySLcomb.Dtrench / n
            DDx1 = Math.Min(DDx1, SR.DX)
            Dim F1 As Double
            Dim yj As Integer
            Dim Slope As Double
            Dim Pub As Double, Puby As Double, Pubx As Double
            Dim Poi As Double, PotW As Double
            Dim ToTAL_Q As Double, TotalQN As Double, TotalC As Double
            Dim Tc As Double, Tq As Double, Tw As Double, TotalW As Double
            Dim Ptotal As Double, TotalR As Double, TotalR_Tw As Double, FS As Double, Fs2 As Double
            Dim kaT As Double, kach As Double
            For I = 0 To n
                MySLcomb.FSsimpleWedge(I) = 1000.0#
                MySLcomb.FSpanel(I) = 1000.0#
                MySLcomb.ThetaPanel(I) = 45
                MySLcomb.ThetaPanel2(I) = 45
            Next I
            ' Here yy1 is measured from the top of the boring's first layer rather than from
            ' EL(0).
            Dim yy1 As Double = MyB.MyLayers(1).EL - WaterEL
            Dim qql As Integer
            Dim TestVar As Integer
            Dim MypsCode As Integer
            Dim DeltaG As Double
            qql = MyB.Nlayers
            ' Same per-layer ratios as PanelStability, reading soils from P3.
            For m1 = 1 To MyB.Nlayers
                kaC = 1.0#
                U1 = 0
                If P3.Soils(MyB.MyLayers(m1).LayerIndx).UseInVariation Then U1 = 1
                F1 = P3.Soils(MyB.MyLayers(m1).LayerIndx).FR
                If P3.Soils(MyB.MyLayers(m1).LayerIndx).SoilType = 1 Then
                    Select Case DS.Stages(MySLcomb.MyStage).UndrainedAnalysis
                        Case 0
                        Case 1
                            F1 = 0.0#
                        Case 2
                            If P3.Soils(MyB.MyLayers(m1).LayerIndx).IsDrained = False Then F1 = 0.0#
                    End Select
                End If
                If F1 + (U1 * MySLcomb.svf) < 0.0# Then kaC = 0.0#

                Ka(m1) = 1 - Math.Sin(((F1 + (kaC * MySLcomb.svf)) * Math.PI) / 180)
                Kp(m1) = (1 - Math.Sin(((F1 + (kaC * MySLcomb.svf)) * Math.PI) / 180)) / (1 + Math.Sin(((F1 + (kaC * MySLcomb.svf)) * Math.PI) / 180))

            Next m1
            qql = 1
            Dim PW_Y As Double = 0.0#
            MyEH(0) = 0.0#
            MyEH2(0) = 0.0#

            MyEH(1) = 0.0#
            lFR(0) = (P3.Soils(MyB.MyLayers(0).LayerIndx).FR * Math.PI) / 180.0#
            If yy1 < 0.0# Then
                MyEH(0) = Math.Abs(gwt * yy1)
            End If
            ' Same first pass as PanelStability; here the Su set under undrained mode 1 is
            ' multiplied by ConvC.
            For I = 1 To n
                MypsCode = MyB.MyLayers(qql).LayerIndx
                Try
                    If MySLcomb.EL(I) < MyB.MyLayers(qql + 1).EL Then
                        qql = qql + 1
                    End If
                Catch ex As Exception

                End Try
                If qql > MyB.Nlayers Then qql = MyB.Nlayers

                If P3.Soils(MypsCode).UseInVariation Then
                    TestVar = 1
                Else
                    TestVar = 0
                End If
                lFR(I) = (P3.Soils(MypsCode).FR * Math.PI) / 180.0#
                lc(I) = P3.Soils(MypsCode).c * DS.ProjectInfo.ConvC
                If P3.Soils(MypsCode).SoilType = 1 Then
                    Select Case DS.Stages(MySLcomb.MyStage).UndrainedAnalysis
                        Case 0
                        Case 1
                            lFR(I) = 0.0#
                            lc(I) = P3.Soils(MypsCode).Su * DS.ProjectInfo.ConvC
                        Case 2
                            If P3.Soils(MypsCode).IsDrained = False Then
                                lFR(I) = 0.0#
                                lc(I) = P3.Soils(MypsCode).Su * DS.ProjectInfo.ConvC
                            End If
                    End Select
                End If

                If MySLcomb.EL(I) <= WaterEL Then
                    DeltaG = P3.Soils(MypsCode).gt + (MySLcomb.svG * TestVar)
                Else
                    DeltaG = P3.Soils(MypsCode).gd + MySLcomb.svG * TestVar
                End If
                DeltaG = Math.Max(DeltaG, 0.0#) * DS.ProjectInfo.ConvG
                MyEH(I) = MyEH(I - 1) + DeltaG * (MySLcomb.EL(I - 1) - MySLcomb.EL(I))
                Dim gwtT As Double = 0.0#
                If (MySLcomb.EL(I) <= WaterEL) Then
                    gwtT = DS.Staging(0).Water.g * (WaterEL - MySLcomb.EL(I)) * DS.ProjectInfo.ConvG
                End If
                MyEV(I) = MyEH(I) - gwtT
                MyEH2(I) = MyEH(I) - gwtT
                If P3.Soils(MypsCode).UseInVariation Then
                    TestVar = 1
                Else
                    TestVar = 0
                End If
                MyKo = P3.Soils(MypsCode).c
                If P3.Soils(MypsCode).SoilType = 1 Then
                    Select Case DS.Stages(MySLcomb.MyStage).UndrainedAnalysis
                        Case 0
                        Case 1
                            lFR(I) = 0.0#
                            lc(I) = P3.Soils(MypsCode).Su
                        Case 2
                            If P3.Soils(MypsCode).IsDrained = False Then
                                lFR(I) = 0.0#
                                lc(I) = P3.Soils(MypsCode).Su
                            End If
                    End Select
                End If
                MyEP(I) = (MyEV(I) * Kp(qql)) - (2 * (MyKo + (TestVar * MySLcomb.svc)) * DS.ProjectInfo.ConvC * (Kp(qql) ^ 0.5))
                If MySLcomb.UseActive2D Then
                    Select Case MySLcomb.UseCustomQ
                        Case False
                            MyEP(I) = MyEP(I) + MySLcomb.q * Kp(qql)
                            EQ(I) = 0.0#
                        Case UseBottomDriving
                            EQ(I) = 0.0#
                            MyEP(I) = MyEP(I) + EQ(I)
                    End Select
                End If

                MyEP(I) = Math.Max(MyEP(I), 0.0#)
                ' The cap depth here is the combination's own Ls.
                If (MySLcomb.EL(I) - MySLcomb.EL(n)) > MySLcomb.Dtrench - MyLs Then
                    PW_Y = MyEV(I)
                End If
            Next I
            kaC = 1.0#
            For iw As Integer = 0 To n
                If MyEV(iw) > PW_Y Then MyEV(iw) = PW_Y
            Next iw


            PtotalDriving = 0.0#
            For I = 1 To n
                TempLine.PT(1).Y = MySLcomb.EL(I)
                TempLine.PT(1).X = MySLcomb.X
                Dim PressureH As Double = MySLcomb.EL(0) - MySLcomb.EL(I)
                Dim Pressurey As Double
                If dD >= 0.0# Then
                    Pressurey = gD * ((PressureH - dD) ^ 2) / 2.0# * MyLs
                ElseIf dD < 0.0# Then
                    Pressurey = gD * PressureH * ((PressureH - (2 * dD)) / 2.0#) * MyLs
                End If
                If PressureH <= dD Then Pressurey = 0.0#
                qql = 1
                Dim U As Integer = 1
                Dim pheiW As Double = 0.0#


                For U = 1 To I
                    Try
                        If MySLcomb.EL(U) < MyB.MyLayers(qql + 1).EL Then
                            qql = qql + 1
                        End If
                    Catch ex As Exception

                    End Try
                    If qql > MyB.Nlayers Then qql = MyB.Nlayers

                    If P3.Soils(MyB.MyLayers(qql).LayerIndx).UseInVariation Then
                        TestVar = 1
                    Else
                        TestVar = 0
                    End If
                    F1 = P3.Soils(MyB.MyLayers(qql).LayerIndx).FR + (TestVar * MySLcomb.svf)
                    If F1 > 0.0# Then
                        pheiW = pheiW + (MySLcomb.EL(U - 1) - MySLcomb.EL(U)) * Math.Tan(((F1) * Math.PI) / 180.0#)
                    End If
                Next U
                Dim MinFS As Double = 1001.0#
                Dim MinFS2 As Double = 1001.0#
                PtotalDriving = PtotalDriving + (((MyEP(I) + MyEP(I - 1)) * (MySLcomb.EL(I - 1) - MySLcomb.EL(I))) * MySLcomb.Ls / 2)
                Dim Total_Tow As Double = 0.0#
                MyAstep = Math.Min(MyAstep, 45)
                MyAmax = Math.Min(MyAmax, 65)
                ' This variant also keeps the scan start at no less than 10 degrees.
                MyAstep = Math.Max(MyAstep, 10)
                For yj = MyAstep To MyAmax
                    TotalC = 0.0#
                    TotalQN = 0.0#
                    Tq = 0.0#
                    Tc = 0.0#
                    If PressureH > yy1 Then
                        If yy1 >= 0.0# Then
                            Pub = (((PressureH - yy1) ^ 2) * gwt) / (2 * Math.Cos(((yj) * Math.PI) / 180.0#)) * MyLs
                        End If
                        If yy1 < 0.0# Then
                            Pub = ((PressureH - (2 * yy1)) * PressureH * gwt) / (2 * Math.Cos(((yj) * Math.PI) / 180.0#)) * MyLs
                        End If
                        Puby = (Pub * Math.Sin(((yj) * Math.PI) / 180.0#))
                        Pubx = (Pub * Math.Cos(((yj) * Math.PI) / 180.0#))
                    End If
                    ' The line slope −1/tan yj rises toward smaller X from the tip; its
                    ' intersection with the stage ground becomes PT(0). At 45 degrees the slope is
                    ' −1.
                    Slope = (-1 / Math.Tan(((yj) * Math.PI) / 180.0#))
                    Call Find_Line_StageIntersection(True, TempLine.PT(1).X, TempLine.PT(1).Y, Slope, DS.Staging(0).S(MyStage2), TempLine.PT(0).X, TempLine.PT(0).Y)
                    ' Slices are rebuilt along TempLine for each angle.
                    Call slideS.SetSlices(MyStage2, -1, DS, MyB, MySoils, SR, Slice, 5.0, MySLcomb.Windex, tempUserCode, True, Ssurf, ssurf2, DS.UseCustomLineMode, Checklimits, Upperlimits, LeftLimit, rightlimit, TempLine, False, True, DDx1, False, False, P3, False)
                    ' Loads the slices over the panel extent Y ± Ls/2.
                    Call slideS.Qy_Slice(MyStage2, MySLcomb.Y - MySLcomb.Ls / 2, MySLcomb.Y + MySLcomb.Ls / 2, slideS, SR, DS, tempUserCode, -1, 0, False, 1.0, False, Slice, P3)
                    ' Adds the uniform surcharge q·DX to each slice, then resets and recomputes
                    ' its vertical sum.
                    For ISA As Integer = 0 To slideS.Slices.GetUpperBound(0)
                        slideS.Slices(ISA).QsurY = slideS.Slices(ISA).QsurY + slideS.Slices(ISA).DX * q
                        slideS.Slices(ISA).SUM_FY = 0.0#
                        slideS.Slices(ISA).SetSumFy()

                    Next ISA
                    qql = 1
                    ToTAL_Q = 0.0#
                    TotalQN = 0.0#
                    TotalC = 0.0#
                    Tq = 0.0#
                    Tc = 0.0#
                    VerSur = 0.0#
                    TotalW = slideS.IntegrateSideResistance(True, PW_Y, F_Cr, False, TotalQN, TotalC)
                    Tc = slideS.IntegrateBaseCohesion(MyLs)
                    ' The slurry force acts on the right side of each slice through EiR; EiL is
                    ' cleared.
                    For ISA As Integer = 0 To slideS.Slices.GetUpperBound(0)
                        slideS.Slices(ISA).EiL = 0.0#
                        slideS.Slices(ISA).EiR = slideS.Slices(ISA).FluidForceAtBase(D0, gD, MyLs)
                    Next ISA

                    TotalW = slideS.IntergrateAndCalculateNormalReactions(MyLs)
                    Tw = slideS.IntegrateBaseFrictionalResistance(MyLs)
                    Ptotal = slideS.IntegrateDrivingForcesInSliceDirection(MyLs)
                    ' The net horizontal water-minus-slurry force, projected with the base angle
                    ' of the first slice, is added to the driving force.
                    Ptotal = Ptotal + (Pubx - Pressurey) * Math.Cos(slideS.Slices(0).an)
                    ' The 3D factor uses the doubled side terms plus base friction and cohesion;
                    ' Fs2 uses only base friction and cohesion.
                    TotalR = 2 * TotalQN + 2 * Tq + 2 * TotalC + Tw + Tc
                    TotalR_Tw = Tw + Tc
                    FS = TotalR / Ptotal
                    Fs2 = TotalR_Tw / Ptotal
                    ' Keeps the terms of the lowest 3D factor for this node, using the array
                    ' mapping given above.
                    If FS < MinFS Then
                        MySLcomb.MyCf(I) = Tc
                        MySLcomb.MyFXreq(I) = Ptotal
                        MySLcomb.MyPf(I) = Pressurey
                        MySLcomb.MyPub(I) = Pub
                        MySLcomb.MyQn(I) = TotalW
                        MySLcomb.MyTc(I) = TotalQN
                        MySLcomb.MyTq(I) = Tq
                        MySLcomb.MyTp(I) = TotalC
                        MySLcomb.MyTres(I) = TotalR
                        MySLcomb.MyTw(I) = Tw
                        MySLcomb.FSpanel(I) = FS
                        MySLcomb.ThetaPanel(I) = yj
                        MinFS = FS
                        MyCatB = Math.Round(MySLcomb.EL(I), 2) & "," & Math.Round(FS, 3) & "," & Math.Round(yj, 1) & "," & Math.Round(Pressurey / pw, 1)
                        MyCatB = MyCatB & "," & Math.Round(TotalR / pw, 1) & "," & Math.Round(Poi / pw, 1) & "," & Math.Round(PotW / pw, 1) & "," & Math.Round(Pub / pw, 1)
                    End If


                    If Fs2 < MinFS2 Then
                        If MySLcomb.UseActive2D = False Then MySLcomb.FSsimpleWedge(I) = Fs2
                        MinFS2 = Fs2
                        MySLcomb.ThetaPanel2(I) = yj
                    End If
                    ' Same UseActive2D ratio as in PanelStability.
                    If MySLcomb.UseActive2D Then
                        If MySLcomb.UseFSNoWater = False Then
                            Try
                                kaT = Total_Tow + PtotalDriving + Pubx
                                kaT = Math.Max(kaT, 1.0#)
                                kach = Pressurey / kaT
                                kach = Math.Min(kach, 10.0#)
                                MySLcomb.FSsimpleWedge(I) = kach
                            Catch
                                MySLcomb.FSsimpleWedge(I) = 10.0#
                            End Try
                        Else
                            Try
                                kaT = Total_Tow + PtotalDriving
                                kaT = Math.Max(kaT, 1.0#)
                                kach = (Pressurey - Pubx) / kaT
                                kach = Math.Min(kach, 10.0#)
                                MySLcomb.FSsimpleWedge(I) = kach
                            Catch
                                MySLcomb.FSsimpleWedge(I) = 10.0#
                            End Try
                        End If

                    End If

                Next yj
                RS3D = RS3D & MyCatB & vbCrLf
                If MySLcomb.UseActive2D Then

                    RS2D = RS2D & Math.Round(MySLcomb.EL(I), 2) & "," & Math.Round(MySLcomb.FSsimpleWedge(I), 3) & "," & Math.Round(Pressurey / (pw * MySLcomb.Ls), 1) & "," & Math.Round(PtotalDriving / (pw * MySLcomb.Ls), 1)
                    RS2D = RS2D & "," & Math.Round(Pubx / (pw * MySLcomb.Ls), 1) & "," & Math.Round(EQ(I) / pw, 3) & vbCrLf
                End If
                ' Same narrowing of the angle range as in PanelStability.
                If MySLcomb.IntelligentSearch And I > 1 Then
                    MyAstep = Math.Min(MySLcomb.ThetaPanel(I), MySLcomb.ThetaPanel2(I)) - StartAminus
                    MyAstep = Math.Max(1.0#, MyAstep)
                    MyAmax = Math.Max(MySLcomb.ThetaPanel(I), MySLcomb.ThetaPanel2(I)) + StartAplus
                    MyAmax = Math.Max(30.0#, MyAmax)
                End If
            Next I
            RS3D = " " & vbCrLf & RS3D
            RS2D = " " & vbCrLf & RS2D

            MySLcomb.FSsimpleWedge(0) = 0.0#
            MySLcomb.FSpanel(0) = 0.0#
            MySLcomb.ThetaPanel(0) = 0.0#
            MySLcomb.ThetaPanel2(0) = 0.0#
        End Sub
        Function VerticalSurcharge(MyW As Double, MyXo As Double, ByVal MyXf As Double) As Object
            Dim MySurcharge As Double
            Return MySurcharge
        End Function
        ''' <summary>
        ''' Array Equals compares references, so this returns True only when both parameters are the
        ''' same array object.
        ''' </summary>
        Public Function CompareSlurryCombs(ByVal MyComb1() As SlurryCombination, ByVal MyComb2() As SlurryCombination) As Boolean
            Return MyComb1.Equals(MyComb2)
        End Function

        ''' <summary>
        ''' Draws a 14-column table of combination inputs on the print page, starting at MyXo, MyYo,
        ''' and returns the vertical space it used. Row 0 of HeaderT holds titles, row 1 units for
        ''' the unit system, and rows 2 onward one combination each.
        ''' </summary>
        Public Function PrintSlurryCombinations(ByVal MySL() As SlurryCombination, ByVal MyXo As Integer, ByVal MyYo As Integer, ByRef ev As System.Drawing.Printing.PrintPageEventArgs, ByRef MyI As ProjectInformation) As Integer
            ' Upper bound plus 2: two header rows plus one row per entry. Example: 3 combinations
            ' give MyRows = 4, with data in rows 2 to 4.
            Dim MyRows As Integer = MySL.GetUpperBound(0) + 2
            Dim J As Integer
            Dim mSTART As New PointF
            Dim mFINISH As New PointF
            Dim fs As Integer = 14
            Dim Myy As Double = MyYo
            Dim fX As Double = MyXo
            Dim F1 As New System.Drawing.Font("Times New Roman", fs, System.Drawing.FontStyle.Bold)
            Dim pen1 As New Pen(Color.Black)
            Dim x1 As Single, y1 As Single, w1 As Single, h1 As Single, x2 As Single
            Dim pass As Integer, sum As Integer
            Dim MyStr As String
            Dim b1 As New SolidBrush(Color.Black)
            Dim b2 As New SolidBrush(Color.Black)

            Dim HeaderT(14, MyRows) As String
            Dim SsizeVAR(14) As Integer
            HeaderT(1, 0) = "No"
            HeaderT(2, 0) = "Boring"
            HeaderT(3, 0) = "Length"
            HeaderT(4, 0) = "Width"
            HeaderT(5, 0) = "Depth"
            HeaderT(6, 0) = "Slurry at"
            HeaderT(7, 0) = "g Slurry"
            HeaderT(8, 0) = "Surch. q"
            HeaderT(9, 0) = "q Pattern"
            HeaderT(10, 0) = "Cside R"
            HeaderT(11, 0) = "Delta Fr"
            HeaderT(12, 0) = "Delta c"
            HeaderT(13, 0) = "Delta g"
            HeaderT(14, 0) = "Depth to GWT"
            If MyI.UnitSystem = 1 Then
                HeaderT(1, 1) = "  "
                HeaderT(2, 1) = "  "
                HeaderT(3, 1) = "(ft)"
                HeaderT(4, 1) = "(ft)"
                HeaderT(5, 1) = "(ft)"
                HeaderT(6, 1) = "(ft)"
                HeaderT(7, 1) = "(pcf)"
                HeaderT(8, 1) = "(psf)"
                HeaderT(9, 1) = " - "
                HeaderT(10, 1) = "(%)"
                HeaderT(11, 1) = "(deg)"
                HeaderT(12, 1) = "(psf)"
                HeaderT(13, 1) = "(pcf)"
                HeaderT(14, 1) = "(ft)"

            ElseIf MyI.UnitSystem = 2 Then ' METRIC UNITS
                HeaderT(1, 1) = "  "
                HeaderT(2, 1) = "  "
                HeaderT(3, 1) = "(m)"
                HeaderT(4, 1) = "(m)"
                HeaderT(5, 1) = "(m)"
                HeaderT(6, 1) = "(m)"
                HeaderT(7, 1) = "(kN/m3)"
                HeaderT(8, 1) = "(kPa)"
                HeaderT(9, 1) = " - "
                HeaderT(10, 1) = "(%)"
                HeaderT(11, 1) = "(deg)"
                HeaderT(12, 1) = "(kPa)"
                HeaderT(13, 1) = "(kN/m3)"
                HeaderT(14, 1) = "(m)"
            End If


            For J = 2 To MyRows
                HeaderT(1, J) = J - 2
                HeaderT(2, J) = MySL(J - 2).BoringN
                HeaderT(3, J) = Math.Round(MySL(J - 2).Ls, 2)
                HeaderT(4, J) = Math.Round(MySL(J - 2).W, 2)
                HeaderT(5, J) = Math.Round(MySL(J - 2).Dtrench, 2)
                HeaderT(6, J) = Math.Round(MySL(J - 2).Dslurry, 2)
                HeaderT(7, J) = Math.Round(MySL(J - 2).Gsl + MySL(J - 2).svGSL, 2)
                ' The surcharge column shows a value only for uniform q, and the pattern column
                ' only for custom q.
                If MySL(J - 2).UseCustomQ Then
                    HeaderT(8, J) = "N/A"
                Else
                    HeaderT(8, J) = Math.Round(MySL(J - 2).q, 2)
                End If
                If MySL(J - 2).UseCustomQ Then
                    HeaderT(9, J) = Math.Round(MySL(J - 2).Qindex, 0)
                Else
                    HeaderT(9, J) = "N/A"
                End If
                HeaderT(10, J) = Math.Round(MySL(J - 2).Cred, 3)
                HeaderT(11, J) = Math.Round(MySL(J - 2).svf, 2)
                HeaderT(12, J) = Math.Round(MySL(J - 2).svc, 2)
                HeaderT(13, J) = Math.Round(MySL(J - 2).svG, 2)
                ' Depth to water is EL(0) − WaterEL, so EL must already be built.
                HeaderT(14, J) = Math.Round(MySL(J - 2).EL(0) - MySL(J - 2).WaterEL, 2)
            Next J
            SsizeVAR(1) = 80
            ' Column width grows with title length: "Boring" gives 6·5.2 + 15 = 46 units.
            For I = 1 To 14
                SsizeVAR(I) = HeaderT(I, 0).Length * 5.2 + 15
            Next I


            ev.Graphics.DrawString("Table 4: Slurry Analysis Combinations", F1, b1, MyXo, MyYo)
            Myy = Myy + 25
            x1 = fX
            sum = fX
            SsizeVAR(0) = 0
            ' h1 carries the column width and w1 the 40-unit header height; sum adds the previous
            ' column's width, and SsizeVAR(0) = 0 puts the first column at fX.
            For I = 1 To 14
                h1 = SsizeVAR(I)
                w1 = 40
                sum = sum + SsizeVAR(I - 1)
                x1 = sum
                y1 = Myy
                ev.Graphics.DrawRectangle(pen1, x1, y1, h1, w1)
                F1.Dispose()
                F1 = New Font("Times New Roman", 8, FontStyle.Italic)
                ' Centres text approximately, at 2.5 units per character for headers and 3 for
                ' data.
                pass = x1 + (h1 / 2) - (HeaderT(I, 0).Length * 2.5)
                ev.Graphics.DrawString(HeaderT(I, 0), F1, b1, pass, Myy + 10)
                F1.Dispose()
                F1 = New Font("Times New Roman", 8, FontStyle.Regular)
                pass = x1 + (h1 / 2) - (HeaderT(I, 1).Length * 2.5)
                ev.Graphics.DrawString(HeaderT(I, 1), F1, b1, pass, Myy + 25)

                For J = 2 To MyRows
                    ' Data rows are 20 units tall and start below the header.
                    x2 = y1 + w1 + (20 * (J - 2))
                    ev.Graphics.DrawRectangle(pen1, x1, x2, h1, 20)
                    pass = x1 + (h1 / 2) - (HeaderT(I, J).Length * 3)
                    ev.Graphics.DrawString(HeaderT(I, J), F1, b1, pass, x2 + 5)
                Next J
            Next I
            ' The notes under the table follow the settings of the first combination.
            If MySL(0).UseActive2D Then
                F1.Dispose()
                F1 = New Font("Times New Roman", 8, FontStyle.Regular)
                MyStr = "Active pressure method used for 2D-Solutions."
                x2 = x2 + 20
                ev.Graphics.DrawString(MyStr, F1, b1, MyXo, x2)
            End If
            If MySL(0).UseFSNoWater Then
                F1.Dispose()
                F1 = New Font("Times New Roman", 8, FontStyle.Regular)
                MyStr = "NOTE: FACTOR OF SAFETY DEFINITION = (Pfluid-Pwater)/ Pdrive, Pdrive does not include Pwater"
                x2 = x2 + 20
                ev.Graphics.DrawString(MyStr, F1, b1, MyXo, x2)
                w1 = w1 + 20
            End If

            F1.Dispose()
            pen1.Dispose()
            b1.Dispose()
            b2.Dispose()
            ' Returned height: header height, 20 per row and a margin. Example: 3 combinations
            ' give 40 + 80 + 20 = 140, and UseFSNoWater adds 20.
            PrintSlurryCombinations = w1 + (20 * MyRows) + 20

        End Function
        ''' <summary>
        ''' Returns the text from Nstart up to the first MyChar found between Nstart and Nfin, with
        ''' or without that character. It returns an empty string when none is found or any index is
        ''' out of range. Example: "ab,cd", 0, 4, "," gives "ab", or "ab," when ExcludeLastChar is
        ''' False.
        ''' </summary>
        Function GetTextToChar2(ByVal MyS As String, ByVal Nstart As Integer, ByVal Nfin As Integer, ByVal MyChar As String, ByVal ExcludeLastChar As Boolean) As String
            Dim I As Integer, K As Integer
            Try
                Dim A1 As Integer, B1 As Integer
                Dim S1 As String
                For I = Nstart To Nfin
                    A1 = Asc(MyS.Substring(I, 1))
                    B1 = Asc(MyChar)
                    Try
                        S1 = MyS.Substring(I, 1)
                        S1 = MyS.Substring(I + 1, 1)

                    Catch
                    End Try
                    If A1 = B1 Then
                        K = I
                        If ExcludeLastChar Then
                            GetTextToChar2 = MyS.Substring(Nstart, K - Nstart)
                        Else
                            GetTextToChar2 = MyS.Substring(Nstart, K + 1 - Nstart)
                        End If

                        Exit Function
                    End If
                Next I
                GetTextToChar2 = ""

            Catch
                GetTextToChar2 = ""
            End Try
        End Function

        ''' <summary>
        ''' Fills S with 14 columns and EL's upper bound + 3 rows: rows 0 and 1 hold headers (left
        ''' empty when IncludeHeadersB is False), then one row per node. A null EL gives only the
        ''' header rows. Example: nD = 30 gives 33 rows.
        ''' </summary>
        Sub GenerateFSTHtable(ByRef SC As SlurryCombination, ByRef S As String(,), ByRef IncludeHeadersB As Boolean, ByRef MyI As ProjectInformation)
            Dim J As Integer, M As Integer
            Try
                M = SC.EL.GetUpperBound(0)
            Catch ex As Exception
                M = -1
            End Try

            ReDim S(13, M + 2)
            If IncludeHeadersB Then
                S(0, 0) = "Elevation"
                S(1, 0) = "Safety factor"
                S(2, 0) = "Safety factor"
                S(3, 0) = "Critical angle 3D"
                S(4, 0) = "Critical angle 2D"
                S(5, 0) = "Tc"
                S(6, 0) = "Tq"
                S(7, 0) = "cf.bot"
                S(8, 0) = "Tw.bot"
                S(9, 0) = "Qn"
                S(10, 0) = "Pf"
                S(11, 0) = "Pwbot"
                S(12, 0) = "Tres3D"
                S(13, 0) = "Freq"
                S(0, 1) = "(" & MyI.UnitL & ")"
                S(1, 1) = "3D Analysis"
                S(2, 1) = "2D"
                S(3, 1) = "(degrees)"
                S(4, 1) = "(degrees)"
                S(5, 1) = "(" & MyI.UnitF & ")"
                S(6, 1) = "(" & MyI.UnitF & ")"
                S(7, 1) = "(" & MyI.UnitF & ")"
                S(8, 1) = "(" & MyI.UnitF & ")"
                S(9, 1) = "(" & MyI.UnitF & ")"
                S(10, 1) = "(" & MyI.UnitF & ")"
                S(11, 1) = "(" & MyI.UnitF & ")"
                S(12, 1) = "(" & MyI.UnitF & ")"
                S(13, 1) = "(" & MyI.UnitF & ")"
            End If
            If M < 0 Then Exit Sub
            For I As Integer = 0 To M
                J = I + 2
                S(0, J) = Math.Round(SC.EL(I), 3)
                S(1, J) = Math.Round(SC.FSpanel(I), 3)
                S(2, J) = Math.Round(SC.FSsimpleWedge(I), 3)
                S(3, J) = Math.Round(SC.ThetaPanel(I), 2)
                S(4, J) = Math.Round(SC.ThetaPanel2(I), 2)
                S(5, J) = Math.Round(SC.MyTc(I), 1)
                S(6, J) = Math.Round(SC.MyTq(I), 1)
                S(7, J) = Math.Round(SC.MyCf(I), 1)
                S(8, J) = Math.Round(SC.MyTw(I), 1)
                S(9, J) = Math.Round(SC.MyQn(I), 1)
                S(10, J) = Math.Round(SC.MyPf(I), 1)
                S(11, J) = Math.Round(SC.MyPub(I), 1)
                S(12, J) = Math.Round(SC.MyTres(I), 1)
                S(13, J) = Math.Round(SC.MyFXreq(I), 1)

            Next I
        End Sub

        ''' <summary>
        ''' Converts a combination between unit systems, scaling lengths by U.L, unit weights by U.g
        ''' and pressures by U.c. With DoRound it then rounds to U.rL, U.rg and U.rc digits.
        ''' </summary>
        Sub ModifyUnits_TrenchComb(ByRef T As SlurryCombination, ByVal U As UnitConversion, ByVal DoRound As Boolean)
            Dim J As Integer, N As Integer
            T.Dslurry *= U.L
            T.svDslurry *= U.L
            T.MyMesh *= U.L
            T.Dtrench *= U.L
            ' EL may be null before any analysis; the exception is ignored and the other fields
            ' are still converted.
            Try
                N = T.EL.GetUpperBound(0)
                For J = 0 To N
                    T.EL(J) *= U.L
                Next J

            Catch ex As Exception


            End Try


            T.Gsl *= U.g
            T.Ls *= U.L
            T.q *= U.c
            T.svc *= U.c
            T.svG *= U.g
            T.svGSL *= U.g
            T.svW *= U.L
            T.W *= U.L

            If DoRound Then
                T.Dslurry = Math.Round(T.Dslurry, U.rL)
                T.svDslurry = Math.Round(T.svDslurry, U.rL)
                T.Dtrench = Math.Round(T.Dtrench, U.rL)
                Try
                    N = T.EL.GetUpperBound(0)
                    For J = 0 To N
                        T.EL(J) = Math.Round(T.EL(J), U.rL)
                    Next J

                Catch ex As Exception


                End Try
                T.Gsl = Math.Round(T.Gsl, U.rg)
                T.Ls = Math.Round(T.Ls, U.rL)
                T.q = Math.Round(T.q, U.rc)
                T.svc = Math.Round(T.svc, U.rc)
                T.svG = Math.Round(T.svG, U.rg)
                T.svGSL = Math.Round(T.svGSL, U.rg)
                T.svW = Math.Round(T.svW, U.rL)
                T.W = Math.Round(T.W, U.rL)
            End If
        End Sub

        ''' <summary>
        ''' Rescales a graph's elevation axis and its grid steps and relabels the axis with the
        ''' length unit.
        ''' </summary>
        Sub ModifyUnits_GraphAxis(ByRef G As GraphSetting, ByVal U As UnitConversion, ByVal I As ProjectInformation, ByVal DoRound As Boolean)

            G.Ytitle = "El. " & I.UnitL

            G.Ymax *= U.L
            G.Ymin *= U.L
            G.MajorGridY *= U.L
            G.MinorGridY *= U.L

            If DoRound Then
                G.Ymax = Math.Round(G.Ymax, U.rL)
                G.Ymin = Math.Round(G.Ymin, U.rL)
                G.MajorGridY = Math.Round(G.MajorGridY, U.rL)
                G.MinorGridY = Math.Round(G.MinorGridY, U.rL)
            End If

        End Sub

        ''' <summary>
        ''' Removes entry n by copying each later entry's settings down one slot and trimming the
        ''' last slot. Example: entries 0..3 with n = 1 copy 2 into 1 and 3 into 2, leaving 0..2. A
        ''' single-entry array becomes null, and any exception, such as from a null array, is
        ''' ignored.
        ''' </summary>
        Sub EraseComb(ByRef S1() As SlurryCombination, ByRef n As Integer)

            Try
                Dim I As Integer, maxN As Integer
                maxN = S1.GetUpperBound(0)
                If maxN = 0 Then
                    S1 = Nothing
                    Exit Sub
                End If
                If n < maxN Then
                    For I = n To maxN - 1
                        ' Copy moves settings only, so each slot's result arrays stay where they
                        ' were.
                        Call Copy(S1(I + 1), S1(I))
                    Next I
                Else

                End If
                ReDim Preserve S1(0 To maxN - 1)
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Writes the array as a GENNAME element with ID "array", a Number element holding the
        ''' upper bound (−1 for null), then one SlurryCombination element per entry with its index
        ''' as ID.
        ''' </summary>
        Public Shared Sub WriteXMLarray(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef SL() As SlurryCombination)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", "array")
            Dim N As Integer = -1
            If SL IsNot Nothing Then N = SL.GetUpperBound(0)
            wn.WriteElementString("Number", N)
            If N >= 0 Then
                For I As Integer = 0 To N
                    SL(I).WriteToXML(wn, "SlurryCombination", I)
                Next I
            End If
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Reads what WriteXMLarray writes. Number must come before the combination elements
        ''' because it allocates SL; the combinations then fill slots 0, 1, … in document order. A
        ''' negative Number leaves SL null.
        ''' </summary>
        Public Shared Sub ReadXMLarray(ByRef wn As System.Xml.XmlNodeList, ByRef SL() As SlurryCombination)
            SL = Nothing
            Dim N As Integer
            Dim nI As Integer = -1
            For Each xmlN As Xml.XmlNode In wn
                Select Case xmlN.LocalName
                    Case "Number"
                        N = xmlN.InnerText
                        If N >= 0 Then ReDim SL(N)
                    Case "SlurryCombination"
                        nI += 1
                        SL(nI) = New SlurryCombination
                        SL(nI).ReadXML(xmlN.ChildNodes)
                End Select
            Next

        End Sub

        'XML
        Public Sub WriteToXML(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            ' One element per field, named after it; numbers and booleans are written through
            ' implicit string conversion and the color as an ARGB integer.
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("name", name)
            wn.WriteElementString("nD", nD)
            wn.WriteElementString("IsActive", IsActive)
            wn.WriteElementString("DSindex", DSindex)
            wn.WriteElementString("MyStage", MyStage)
            wn.WriteElementString("Windex", Windex)
            wn.WriteElementString("MyMesh", MyMesh)
            wn.WriteElementString("MyColor", MyColor.ToArgb)
            wn.WriteElementString("Top", Top)
            wn.WriteElementString("SlurryEL", SlurryEL)
            wn.WriteElementString("WaterEL", WaterEL)
            wn.WriteElementString("X", X)
            wn.WriteElementString("Y", Y)
            wn.WriteElementString("SLcombIsCalculated", SLcombIsCalculated)
            wn.WriteElementString("IncludeFluidFriction", IncludeFluidFriction)
            wn.WriteElementString("BoringN", BoringN)
            wn.WriteElementString("svf", svf)
            wn.WriteElementString("svc", svc)
            wn.WriteElementString("svW", svW)
            wn.WriteElementString("svG", svG)
            wn.WriteElementString("svGSL", svGSL)
            wn.WriteElementString("svDslurry", svDslurry)
            wn.WriteElementString("Dtrench", Dtrench)
            wn.WriteElementString("Dslurry", Dslurry)
            wn.WriteElementString("Gsl", Gsl)
            wn.WriteElementString("SideCRed", SideCRed)
            wn.WriteElementString("q", q)
            wn.WriteElementString("Qindex", Qindex)
            wn.WriteElementString("UseCustomQ", UseCustomQ)
            wn.WriteElementString("Ls", Ls)
            wn.WriteElementString("W", W)
            wn.WriteElementString("GelStrength", GelStrength)
            wn.WriteElementString("UseIncreaseInC_Gel", UseIncreaseInC_Gel)
            wn.WriteElementString("IntelligentSearch", IntelligentSearch)
            wn.WriteElementString("StartAminus", StartAminus)
            wn.WriteElementString("StartAplus", StartAplus)
            wn.WriteElementString("UseActive2D", UseActive2D)
            wn.WriteElementString("UseFSNoWater", UseFSNoWater)
            wn.WriteElementString("UseVerticalSlices", UseVerticalSlices)
            wn.WriteElementString("Cred", Cred)
            wn.WriteElementString("Print2D_Detailed", Print2D_Detailed)
            wn.WriteElementString("Print3D_Detailed", Print3D_Detailed)
            wn.WriteElementString("PrintFS_Enlarged", PrintFS_Enlarged)
            wn.WriteElementString("PrintTH_Enlarged", PrintTH_Enlarged)
            wn.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Matches child elements by name, so their order does not matter, unknown names are
        ''' skipped and missing ones keep their current values. Each InnerText converts implicitly
        ''' to the field type.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)

            Dim nV As Integer
            For Each xmlN As Xml.XmlNode In wn

                Select Case xmlN.LocalName

                    Case "name"
                        name = xmlN.InnerText
                    Case "nD"
                        nD = xmlN.InnerText
                    Case "IsActive"
                        IsActive = xmlN.InnerText
                    Case "DSindex"
                        DSindex = xmlN.InnerText
                    Case "MyStage"
                        MyStage = xmlN.InnerText
                    Case "Windex"
                        Windex = xmlN.InnerText
                    Case "MyMesh"
                        MyMesh = xmlN.InnerText
                    Case "MyColor"
                        nV = xmlN.InnerText
                        MyColor = Color.FromArgb(nV)
                    Case "Top"
                        Top = xmlN.InnerText
                    Case "SlurryEL"
                        SlurryEL = xmlN.InnerText
                    Case "WaterEL"
                        WaterEL = xmlN.InnerText
                    Case "X"
                        X = xmlN.InnerText
                    Case "Y"
                        Y = xmlN.InnerText
                    Case "SLcombIsCalculated"
                        SLcombIsCalculated = xmlN.InnerText
                    Case "IncludeFluidFriction"
                        IncludeFluidFriction = xmlN.InnerText
                    Case "BoringN"
                        BoringN = xmlN.InnerText
                    Case "svf"
                        svf = xmlN.InnerText
                    Case "svc"
                        svc = xmlN.InnerText
                    Case "svW"
                        svW = xmlN.InnerText
                    Case "svG"
                        svG = xmlN.InnerText
                    Case "svGSL"
                        svGSL = xmlN.InnerText
                    Case "svDslurry"
                        svDslurry = xmlN.InnerText
                    Case "Dtrench"
                        Dtrench = xmlN.InnerText
                    Case "Dslurry"
                        Dslurry = xmlN.InnerText
                    Case "Gsl"
                        Gsl = xmlN.InnerText
                    Case "SideCRed"
                        SideCRed = xmlN.InnerText
                    Case "q"
                        q = xmlN.InnerText
                    Case "Qindex"
                        Qindex = xmlN.InnerText
                    Case "UseCustomQ"
                        UseCustomQ = xmlN.InnerText
                    Case "Ls"
                        Ls = xmlN.InnerText
                    Case "W"
                        W = xmlN.InnerText
                    Case "GelStrength"
                        GelStrength = xmlN.InnerText
                    Case "UseIncreaseInC_Gel"
                        UseIncreaseInC_Gel = xmlN.InnerText
                    Case "IntelligentSearch"
                        IntelligentSearch = xmlN.InnerText
                    Case "StartAminus"
                        StartAminus = xmlN.InnerText
                    Case "StartAplus"
                        StartAplus = xmlN.InnerText
                    Case "UseActive2D"
                        UseActive2D = xmlN.InnerText
                    Case "UseFSNoWater"
                        UseFSNoWater = xmlN.InnerText
                    Case "UseVerticalSlices"
                        UseVerticalSlices = xmlN.InnerText
                    Case "Cred"
                        Cred = xmlN.InnerText
                    Case "Print2D_Detailed"
                        Print2D_Detailed = xmlN.InnerText
                    Case "Print3D_Detailed"
                        Print3D_Detailed = xmlN.InnerText
                    Case "PrintFS_Enlarged"
                        PrintFS_Enlarged = xmlN.InnerText
                    Case "PrintTH_Enlarged"
                        PrintTH_Enlarged = xmlN.InnerText
                End Select
            Next

        End Sub

    End Class


End Module
End Namespace
