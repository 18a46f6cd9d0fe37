' Designs soldier-pile wall lagging (timber boards, concrete slabs or steel plates) stage by
' stage, picks lighter thicknesses, and reads, writes and tabulates the lagging data.
' Lagging_Design and Lagging_DesignWallElement run in a fixed order: first the pressure search,
' which sets the loaded side DR_Side and the stage's LagPressure, then the moment/shear step,
' which reads both, then the optional user load factor and the capacity and ratio step. Results
' live in per-stage arrays indexed by stage number (WallResults.RES for a base wall, the
' WallElement's own arrays for an element). The optimizers and the three summary-table builders
' only read those arrays after design has filled them. TimberLagging, ConcreteLagging and
' LaggingAnalysisSettings hold the section and setting data and their text and XML forms.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_Lagging
    ''' <summary>
    ''' Builds three default timber sections whose thicknesses rise in equal steps, all with
    ''' material index 0. Preserve keeps earlier entries, but all three are overwritten anyway. In
    ''' unit system 1 the thicknesses are 2, 3 and 4. The name is the CStr of the thickness, then
    ''' UnitD, then " timber lagging".
    ''' </summary>
    Sub SetDefaultTimberLagging(ByRef TL() As TimberLagging, ByRef MyI As ProjectInformation)
        ReDim Preserve TL(2)
        Dim i As Integer
        Dim TI As Double
        Dim SA As String
        Dim T, DT As Double
        T = 2
        DT = 1
        ' Unit systems 2 and up start from 5 with a step of 2, then scale both by
        ' UnitConvert(1).Dx / UnitConvert(UnitSystem-1).Dx. For UnitSystem 2 that ratio is 1, so
        ' the thicknesses are 5, 7 and 9.
        If MyI.UnitSystem >= 2 Then
            T = 5
            DT = 2
            T = T * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            DT = DT * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
        End If
        For i = 0 To 2
            TI = T + i * DT
            SA = CStr(TI) + " " + MyI.UnitD + " timber lagging"
            TL(i) = New TimberLagging(SA, TI, 0)
        Next
    End Sub
    ''' <summary>
    ''' First line is the upper bound, not the count. Each record follows on its own CRLF-ended
    ''' line, so two sections give "1", then two record lines. A Nothing array gives just "-1". Any
    ''' error while writing records is swallowed, and whatever was built so far is returned.
    ''' </summary>
    Function TimberLaggingToString(ByRef TS() As TimberLagging, ByVal DIVS As String, ByRef MyVER As Double) As String
        Dim N, i As Integer
        Dim S As String = Nothing
        Dim A As String
        Try
            ' GetUpperBound on a Nothing array throws, which is how the -1 case arises.
            N = TS.GetUpperBound(0)
        Catch ex As Exception
            N = -1
        End Try
        S = S + CStr(N) + vbCrLf
        Try
            If N >= 0 Then
                For i = 0 To N
                    A = TS(i).ToString(DIVS)
                    S = S + A
                Next
            End If
        Catch ex As Exception

        End Try
        TimberLaggingToString = S
    End Function
    ''' <summary>
    ''' Reads the text TimberLaggingToString writes, starting at position n, and leaves n just past
    ''' the last record read. A count of -1 sets TS to Nothing and reads no records.
    ''' </summary>
    Sub TimberLaggings_FromString(ByRef e As String, ByRef n As Integer, ByRef TS() As TimberLagging, ByRef DIVS As String, ByRef MyVER As Double)
        Dim A As String
        Dim i As Integer
        ' If no CRLF follows n, IndexOf gives -1 and Substring throws. That happens outside any
        ' Try, so the caller gets the exception.
        Dim ne As Integer = e.IndexOf(vbCrLf, n)
        A = e.Substring(n, ne - n)
        ' The stored number is an upper bound: "1" means two records follow.
        Dim NT As Integer = CInt(A)
        ' The 2 skips the CR and LF that end the count line.
        n = n + A.Length + 2
        Try
            If NT < 0 Then
                TS = Nothing
            Else
                ' Each slot gets a placeholder first so FromString always has an object to fill.
                ' If a record fails, the error goes on to the caller and n stops where parsing
                ' failed.
                ReDim Preserve TS(NT)
                For i = 0 To NT
                    TS(i) = New TimberLagging(CStr(i), i + 2, 0)
                Next
            End If
        Catch ex As Exception
            NT = -1
        End Try
        ' Reached either with a negative stored count or when sizing and placeholder creation
        ' failed; in both cases no records are read.
        If NT < 0 Then Exit Sub

        Try
            For i = 0 To NT
                TS(i).FromString(n, e, MyVER, DIVS)
            Next
        Catch ex As Exception
            ne = ne
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Finds which stage/wall pair of the current wall has the largest peak moment ratio, then
    ''' optimizes that pair's lagging. It does nothing unless the current wall's staging wall type
    ''' is 0 and its lagging is not concrete. Timber is optimized by changing the shared
    ''' P3.TimberLaggingSections entry in place, so every wall section using that index sees the new
    ''' thickness. Steel plate changes Lag_SteelT on the matching WallSections entry.
    ''' </summary>
    Sub OptimizeLaggingThickness(ByRef DS() As DesignSection, ByRef DS_Index As Integer, ByRef Windex As Integer, ByVal AskToReplace As Boolean, ByRef WallSections() As Wall, ByRef P3 As Project3D_Deep)
        Dim MyWallList As New List(Of Integer)
        Dim MyStageList As New List(Of Integer)
        'Check that current section is in timber
        If DS(DS_Index).Staging(Windex).MyWall.WallType() <> 0 Then Exit Sub 'current section is not contained in timber
        If DS(DS_Index).GetWallSection(Windex, P3).LagType = 1 Then Exit Sub 'do not optimize concrete

        ' -1 means no critical pair has been found yet.
        Dim CriticalSectionIndex_S, CriticalSectionIndex_W As Integer
        CriticalSectionIndex_S = -1
        CriticalSectionIndex_W = -1

        ' CriticalSectionValue starts at the Double default 0, so only a positive ratio can pick a
        ' critical pair. If every LagFSm is 0 or less, nothing is optimized.
        Dim CriticalSectionValue, V As Double
        'search critical wall section
        For i = 0 To DS.GetUpperBound(0)
            ' GetNumberOfWalls is used as an inclusive upper index here.
            For w = 0 To DS(i).GetNumberOfWalls
                ' Only walls that map to the same wall index as the current one compete. This can
                ' include the same wall in other design sections.
                If DS(i).MyWallIndex(w) = DS(DS_Index).MyWallIndex(Windex) Then
                    MyStageList.Add(i)
                    MyWallList.Add(w)
                    ' The peak moment ratio over all stages decides; shear ratios do not take part
                    ' in picking the pair.
                    V = Array_FindMax(DS(i).Staging(w).Wres.RES.LagFSm)
                    If V > CriticalSectionValue Then
                        CriticalSectionIndex_S = i
                        CriticalSectionIndex_W = w
                        CriticalSectionValue = V
                    End If
                End If
            Next
        Next
        ' Both indices are set together, so this only fails when no positive ratio was found.
        If CriticalSectionIndex_S >= 0 And CriticalSectionIndex_W >= 0 Then
            ' LagType 1 (concrete) has no branch, so a concrete critical pair changes nothing.
            If DS(CriticalSectionIndex_S).GetWallSection(CriticalSectionIndex_W, P3).LagType = 0 Then
                P3.TimberLaggingSections(DS(CriticalSectionIndex_S).GetWallSection(CriticalSectionIndex_W, P3).LagIndex_Timber).OptimizeThickness(DS(CriticalSectionIndex_S).GetWallSection(CriticalSectionIndex_W, P3), P3.GeneralInfo, AskToReplace, DS(CriticalSectionIndex_S).Staging(CriticalSectionIndex_W).Wres, P3.Timber, P3.TimberLaggingSections)
            ElseIf DS(CriticalSectionIndex_S).GetWallSection(CriticalSectionIndex_W, P3).LagType = 2 Then
                OptimizeSteelPlateLaggingThickness(WallSections(DS(CriticalSectionIndex_S).MyWallIndex(CriticalSectionIndex_W)), P3.GeneralInfo, AskToReplace, DS(CriticalSectionIndex_S).Staging(CriticalSectionIndex_W).Wres)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Single-design-section form of OptimizeLaggingThickness: only walls inside DS that share the
    ''' current wall index compete, again by peak LagFSm. For timber, OptimizeWallSectionTimberT
    ''' chooses what changes. False resizes the shared timber section that MyWallSection points to.
    ''' True works on a clone and stores only the chosen thickness in MyWallSection.Lag_TimberT.
    ''' </summary>
    Sub OptimizeLaggingThicknessDS(ByRef DS As DesignSection, ByRef Windex As Integer, ByVal AskToReplace As Boolean, ByRef MyWallSection As Wall, ByRef P3 As Project3D_Deep, ByVal OptimizeWallSectionTimberT As Boolean)
        Dim MyWallList As New List(Of Integer)
        Dim MyStageList As New List(Of Integer)

        If DS.Staging(Windex).MyWall.WallType() <> 0 Then Exit Sub 'current section is not contained in timber
        If DS.GetWallSection(Windex, P3).LagType = 1 Then Exit Sub 'do not optimize concrete

        Dim CriticalSectionIndex_S, CriticalSectionIndex_W As Integer
        CriticalSectionIndex_S = -1
        CriticalSectionIndex_W = -1

        ' As in the multi-section form, the value starts at 0, so only a positive ratio selects a
        ' wall.
        Dim CriticalSectionValue, V As Double
        'search critical wall section 
        For w = 0 To DS.GetNumberOfWalls
            If DS.MyWallIndex(w) = DS.MyWallIndex(Windex) Then
                MyWallList.Add(w)
                V = Array_FindMax(DS.Staging(w).Wres.RES.LagFSm)
                If V > CriticalSectionValue Then
                    CriticalSectionIndex_W = w
                    CriticalSectionValue = V
                End If
            End If
        Next

        If CriticalSectionIndex_W >= 0 Then
            ' The critical wall's LagType picks the branch, but the section that gets optimized is
            ' always the one MyWallSection points to.
            Select Case DS.GetWallSection(CriticalSectionIndex_W, P3).LagType
                Case 0
                    'timber
                    If Not OptimizeWallSectionTimberT Then
                        P3.TimberLaggingSections(MyWallSection.LagIndex_Timber).OptimizeThickness(DS.GetWallSection(CriticalSectionIndex_W, P3), P3.GeneralInfo, AskToReplace, DS.Staging(CriticalSectionIndex_W).Wres, P3.Timber, P3.TimberLaggingSections)
                    Else
                        Dim MyLag As New TimberLagging("Temp", 1.0, 0)
                        ' The clone keeps the shared section untouched. If the user declines or no
                        ' candidate fits, Thick is not changed, so Lag_TimberT receives the
                        ' current thickness.
                        MyLag = P3.TimberLaggingSections(MyWallSection.LagIndex_Timber).Clone
                        ' This overload takes its timber material from the clone's own
                        ' TimberMat_Index rather than from a wall.
                        MyLag.OptimizeThickness(P3.GeneralInfo, AskToReplace, DS.Staging(CriticalSectionIndex_W).Wres, P3.Timber)
                        MyWallSection.Lag_TimberT = MyLag.Thick
                    End If
                Case 2
                    'steel plate (crosslagging)
                    OptimizeSteelPlateLaggingThickness(MyWallSection, P3.GeneralInfo, AskToReplace, DS.Staging(CriticalSectionIndex_W).Wres)
            End Select
        End If

    End Sub
    ''' <summary>
    ''' Builds three default concrete lagging slabs. Depths are 6, 9 and 12 in unit system 1, or 10,
    ''' 15 and 20 scaled by the same Dx ratio as the timber defaults. The slab width Bf is
    ''' MyI.ConvLD, and the bar count and cover are fixed. Capacities come from the shared slab
    ''' routines, using the first concrete material and the concrete code of design section 0.
    ''' p3.Concrete(0) and p3.DesignSections(0) must exist, since those reads are outside any Try.
    ''' </summary>
    Sub SetDefaultConcreteLagging(ByRef CL() As ConcreteLagging, ByRef MyI As ProjectInformation, ByRef p3 As Project3D_Deep)
        ReDim Preserve CL(2)
        Dim i As Integer
        Dim H, DH As Double
        H = 6
        DH = 3
        If MyI.UnitSystem >= 2 Then
            H = 10
            DH = 5
            H = H * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            DH = DH * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
        End If
        For i = 0 To 2
            CL(i) = New ConcreteLagging("Conc. Lagging")
            CL(i).MySlab.H = H + i * DH
            ' The constructor name has no leading space, so for i = 1 in unit system 1 the name is
            ' "9", a space, UnitD, then "Conc. Lagging" joined directly.
            CL(i).MySlab.Name = CStr(Math.Round(CL(i).MySlab.H, 1)) + " " + MyI.UnitD + CL(i).MySlab.Name
            CL(i).MySlab.Section = "RE12X" + CStr(6 + i * 3)
            CL(i).MySlab.Type = 0
            CL(i).MySlab.MyColor = Color.LightGray
            CL(i).MySlab.Fc = p3.Concrete(0).Fc
            ' Fy comes from the first rebar steel's first Ft value. If that lookup throws, Fy
            ' falls back to 20 times Fc.
            Try
                CL(i).MySlab.Fy = p3.RebarSteel(0).Ft(0)
            Catch ex As Exception
                CL(i).MySlab.Fy = CL(i).MySlab.Fc * 20
            End Try
            CL(i).MySlab.E = p3.Concrete(0).E
            CL(i).MySlab.Bf = MyI.ConvLD
            ' Gross properties of a rectangular strip of width Bf and depth H. For example, Bf 12
            ' and H 6 give A = 72 and Ixx = 12 * 216 / 12 = 216.
            CL(i).MySlab.A = CL(i).MySlab.Bf * CL(i).MySlab.H
            CL(i).MySlab.Tf = 6 + i * 3
            CL(i).MySlab.Tw = MyI.ConvLD
            CL(i).MySlab.Ixx = CL(i).MySlab.Bf * CL(i).MySlab.H ^ 3 / 12
            CL(i).MySlab.Iyy = CL(i).MySlab.Bf ^ 3 * CL(i).MySlab.H / 12
            ' One layer top and one layer bottom, each with two #4 bars at cover value 2. The bar
            ' area is looked up from the Rebars table.
            CL(i).MySlab.RStop(0).C = 2
            CL(i).MySlab.RSbot(0).C = 2
            CL(i).MySlab.RStop(0).N = 2
            CL(i).MySlab.RSbot(0).N = 2
            CL(i).MySlab.RStop(0).R = RebarFrom(Rebars, "#4")
            CL(i).MySlab.RSbot(0).R = RebarFrom(Rebars, "#4")
            ' Self-weight is area times the first concrete's unit weight, scaled by ConvDX
            ' squared.
            CL(i).MySlab.W = CL(i).MySlab.A * p3.Concrete(0).g * MyI.ConvDX ^ 2
            ' Steel area per layer is bar count times single-bar area. It must be set before the
            ' capacity calls below, which read the slab.
            CL(i).MySlab.RStop(0).Ast = CL(i).MySlab.RStop(0).N * CL(i).MySlab.RStop(0).R.Ast
            CL(i).MySlab.RSbot(0).Ast = CL(i).MySlab.RSbot(0).N * CL(i).MySlab.RSbot(0).R.Ast
            ' Both rounded to one decimal. Fall is derived from the rounded Fmax.
            CL(i).MySlab.Fmax = Math.Round(Pu_RectSlab(CL(i).MySlab, 0, 0, 0, MyI.UnitSystem), 1)
            CL(i).MySlab.Fall = Math.Round(CL(i).MySlab.Fmax / 1.7, 1)
            CL(i).MySlab.Mmax = Math.Round(Mn_Conc_Rect(CL(i).MySlab, False, ConcreteCodes(p3.DesignSections(0).ConcCodeIndex).Fb, MyI.UnitSystem), 1)
            CL(i).MySlab.ConcMatIndex = 0
            CL(i).MySlab.RebarMatIndex = 0
        Next
    End Sub
    ''' <summary>
    ''' Same layout as TimberLaggingToString: the upper bound line, then one record per section.
    ''' Each record is the slab text followed by an ArchAngle line. A Nothing array gives "-1", and
    ''' write errors are swallowed.
    ''' </summary>
    Function ConcreteLaggingsToString(ByRef CS() As ConcreteLagging, ByVal DIVS As String, ByRef MyVER As Double) As String
        Dim N, i As Integer
        Dim S As String
        Dim A As String
        Try
            N = CS.GetUpperBound(0)
        Catch ex As Exception
            N = -1
        End Try

        S = ""
        S = S + CStr(N) + vbCrLf
        Try
            If N >= 0 Then
                For i = 0 To N
                    A = CS(i).ToString(DIVS, MyVER)
                    S = S + A
                Next
            End If
        Catch ex As Exception

        End Try
        ConcreteLaggingsToString = S
    End Function
    ''' <summary>
    ''' Reads the text ConcreteLaggingsToString writes, advancing n past each record. Unlike the
    ''' timber reader, ReDim has no Preserve, so any previous TS contents are discarded. Each slot
    ''' gets a fresh section before FromString fills it. A record error is passed on to the caller,
    ''' with n at the failing record.
    ''' </summary>
    Sub ConcreteLaggings_FromString(ByRef e As String, ByRef n As Integer, ByRef TS() As ConcreteLagging, ByRef DIVS As String, ByRef MyVER As Double, ByRef MyI As ProjectInformation)
        Dim A As String
        Dim i As Integer
        Dim ne As Integer = e.IndexOf(vbCrLf, n)
        A = e.Substring(n, ne - n)
        ' Stored value is an upper bound, so "2" means three records.
        Dim NC As Integer = CInt(A)
        n = n + A.Length + 2
        Try
            If NC < 0 Then
                TS = Nothing
            Else
                ReDim TS(NC)
                For i = 0 To NC
                    TS(i) = New ConcreteLagging(CStr(i))
                Next
            End If
        Catch ex As Exception
            NC = -1
        End Try
        If NC < 0 Then Exit Sub

        Try
            For i = 0 To NC
                TS(i).FromString(n, e, MyVER, DIVS, MyI)
            Next
        Catch ex As Exception
            ne = ne
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Full design of one stage MyN for a base wall: demand first, then capacity for the wall's
    ''' lagging type, then demand/capacity ratios. FindMaxPressures must run before
    ''' FindDesignMomentShear because it sets DR_Side and LagPressure, which the second call reads.
    ''' Any exception ends the method silently, and the stage's RES entries may then be only partly
    ''' written.
    ''' </summary>
    Sub Lagging_Design(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef ST As Stage, ByRef TS() As TimberLagging, ByRef CS() As ConcreteLagging, ByRef MyI As ProjectInformation, ByRef UseFSlagB As Boolean, ByRef FSlagUser As Double, ByRef Wsec As Wall, ByRef P3 As Project3D_Deep)
        Dim DR_Side As Integer        'is the loaded side DR_Side = -1 = left, DR_Side = 1 = right
        Dim UNLOAD As Boolean
        Dim AC As MyXML_Result
        Dim FSlag As Double = 1.0
        Dim MCAP, VCAP, FT, Sxx, RZ As Double
        Try
            Call Lagging_FindMaxPressures(MyW, MyN, ST, DR_Side, MyI, Wsec)
            Call Lagging_FindDesignMomentShear(MyW, MyN, TS, CS, MyI, DR_Side, Wsec)
            'factor for load
            If FSlagUser <> 1.0 And UseFSlagB Then
                FSlag = FSlagUser
                MyW.RES.LagPressure(MyN) *= FSlag
                MyW.RES.LagM(MyN) *= FSlag
                MyW.RES.LagV(MyN) *= FSlag
                MyW.RES.LagP(MyN) *= FSlag
            End If
            Select Case Wsec.LagType
                Case 0
                    'timber
                    FT = P3.Timber(P3.TimberLaggingSections(Wsec.LagIndex_Timber).TimberMat_Index).Ft(0)
                    Sxx = P3.TimberLaggingSections(Wsec.LagIndex_Timber).CalcSxx(MyI)
                    P3.TimberLaggingSections(Wsec.LagIndex_Timber).Sxx = Sxx
                    MCAP = P3.TimberLaggingSections(Wsec.LagIndex_Timber).MomentCapacity(P3.TimberLaggingSections(Wsec.LagIndex_Timber), FT, MyI)
                    MCAP = 0.85 * MCAP 'apply repetitive factor
                    VCAP = P3.TimberLaggingSections(Wsec.LagIndex_Timber).ShearCap(P3.TimberLaggingSections(Wsec.LagIndex_Timber), FT, MyI)
                    VCAP = 0.85 * VCAP

                Case 1
                    'concrete lagging slab
                    If DR_Side > 0 Then UNLOAD = False Else UNLOAD = True
                    Dim FC, F1, bf_m As Double
                    FC = ConcreteCodes(P3.DesignSections(0).ConcCodeIndex).Fb
                    F1 = P3.ConcreteLaggingSections(Wsec.LagIndex_Conc).MySlab.Bf * MyI.ConvDX ' width of strip in m
                    ' Slab capacities are for the whole strip width. Dividing by Bf·ConvDX turns
                    ' them into per-unit-width values that match the per-unit-width demand.
                    MCAP = Mu_RectConc(P3.ConcreteLaggingSections(Wsec.LagIndex_Conc).MySlab, RZ, UNLOAD, MyI.UnitSystem, FC) / F1 'convert capacity to shear and moment per unit width
                    VCAP = Vconc_Cap_Slab(P3.ConcreteLaggingSections(Wsec.LagIndex_Conc).MySlab, 0.0, 2, 0.0, MyI) / F1
                    AC = New MyXML_Result
                    ' Also fills the wall's min/max reinforcement check for the concrete lagging
                    ' slab.
                    Call ConcreteLagging_CheckAsMinAsMax(MyW.ConcreteLaggingMinMaxR, P3.ConcreteLaggingSections(Wsec.LagIndex_Conc).MySlab, AC, MyI)

                Case 2
                    'steel plate
                    Dim myplaterec As TimberLagging
                    FT = Wsec.Lag_SteelFy
                    ' A temporary TimberLagging holds the plate thickness so the same rectangular
                    ' Sxx, moment and shear formulas apply to steel. Shear uses 0.6·Fy as the
                    ' stress.
                    myplaterec = New TimberLagging(" ", 0.0, 0)
                    myplaterec.Thick = Wsec.Lag_SteelT
                    Sxx = myplaterec.CalcSxx(MyI)
                    myplaterec.Sxx = Sxx
                    MCAP = myplaterec.MomentCapacity(myplaterec, FT, MyI)
                    'assume repetitive member allowance (a minimum of 3 retaining wall plates) per AASHTO...
                    ' ...table 3.22.1B code AASHT0 BRDG-9.5.3
                    MCAP = 0.9 * MCAP 'apply repetitive factor'
                    VCAP = myplaterec.ShearCap(myplaterec, FT * 0.6, MyI)
                    VCAP = 0.9 * VCAP
            End Select

            Try
                MyW.RES.LagMcap(MyN) = MCAP
                MyW.RES.LagVcap(MyN) = VCAP
                ' Ratios are demand divided by capacity, rounded to three decimals; 1 or more
                ' means demand reaches capacity. For example, LagM 1.2 against MCAP 1.6 gives
                ' 0.75. A capacity of 0 or less stores a ratio of 0 instead of dividing.
                If MCAP > 0 Then
                    MyW.RES.LagFSm(MyN) = Math.Round(MyW.RES.LagM(MyN) / MCAP, 3)
                Else
                    MyW.RES.LagFSm(MyN) = 0.0
                End If
                If VCAP > 0 Then
                    MyW.RES.LagFSv(MyN) = Math.Round(MyW.RES.LagV(MyN) / VCAP, 3)
                Else
                    MyW.RES.LagFSv(MyN) = 0.0
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Finds the governing lateral pressure on the lagging for stage MyN and which side is loaded.
    ''' The pressure is scaled earth pressure (capped at EL_Limit), plus scaled EQI, plus the
    ''' surcharge term and the net water term. It keeps the largest value over the loaded height of
    ''' the wall and stores its magnitude in LagPressure(MyN).
    ''' </summary>
    Sub Lagging_FindMaxPressures(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef ST As Stage, ByRef DR_Side As Integer, ByRef MyI As ProjectInformation, ByRef Wsec As Wall)
        Dim PTOT As Double
        Dim LD As Double
        Dim PL As Object

        'default is 0.4KSF
        Dim EL_Limit As Double = 0.4
        ' Wall bottom elevation is the top minus the wall length.
        Dim EL_Bottom As Double = MyW.RES.Top - MyW.RES.L   'bottom of wall
        ' The 0.4 cap is given in the units of unit system 0. It is rescaled by the ratio of the S
        ' factors when another unit system is active.
        If MyI.UnitSystem > 1 Then EL_Limit *= UnitConvert(0).S / UnitConvert(MyI.UnitSystem - 1).S

        ' CAL is the fraction of earth and EQI pressure carried by the lagging; the default is
        ' 0.6.
        Dim CAL As Double = 0.6

        'Lagging pressure---------------------------------------
        Select Case Wsec.Lag_Settings.PressureType

            Case 0  'California Method
                ' In the default method a steel-plate lagging takes full pressure, and the 1e10
                ' cap effectively removes the limit.
                If Wsec.LagType = 2 Then
                    CAL = 1.0   '(steel plate)
                    EL_Limit = 10000000000.0
                End If

            Case 1      '100% pressure applied, regardless of type of loading
                CAL = 1.0  'lagging pressure is 100%, not 60% of loading
                EL_Limit = 10000000000.0

            ' User settings replace both the fraction and the cap. MaxPressure is taken in the
            ' project's current units as stored.
            Case 2  'User-defined pressure
                CAL = Wsec.Lag_Settings.PressureFactor
                EL_Limit = Wsec.Lag_Settings.MaxPressure

        End Select

        'calculations
        MyW.RES.LagPressure(MyN) = 0   'This is the term used for determining pressure in Lagging_FindDesignMomentShear() and for graphics purposes in the WallResults() structure

        'find if DR_Side = 1 (drives to the right), or DR_Side = -1 (drives to the left).
        If ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y > ST.SurfaceR(0).Y Then
            DR_Side = -1  'loaded on the LEFT
            LD = ST.SurfaceR(0).Y      'Loaded elevation is greater than surface
        ElseIf ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y < ST.SurfaceR(0).Y Then
            DR_Side = 1
            LD = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y      'Loaded elevation is greater than surface
        Else
            DR_Side = 0
            Exit Sub 'no loading
        End If


        '============================================================================================
        ' OBTAIN LAGGING LOADING acting on wall due to earth, phreatic, and surcharge loadings.......
        '============================================================================================
        '
        'PTOT = maximum of (k*p + q + w), with the earth pressure limited to EL_Limit
        If DR_Side = -1 Then  '*****   DR_SIDE = -1 ==> Loading on LeftSid...
            ' The loop assumes node elevations RES.EL fall as RL rises. It skips nodes above the
            ' wall top and stops at the first node below LD or below the wall bottom.
            For RL = 0 To MyW.Nd
                If MyW.RES.EL(RL) < LD Then Exit For  'There is no more loading for the wall
                If MyW.RES.EL(RL) > MyW.RES.Top Then Continue For   'element is not active (above top of wall)
                If MyW.RES.EL(RL) < EL_Bottom Then Exit For 'below bottom of wall

                ' Example with CAL 0.6 and cap 0.4: earth 1.0 gives min(0.6, 0.4) = 0.4. Add EQI
                ' 0.1 → 0.06, surcharge 0.05 and no net water, and PL is 0.51.
                PL = Math.Min(CAL * MyW.SpLI(RL).R(MyN), EL_Limit) + CAL * MyW.EQI(RL, MyN) + MyW.QpresI(RL, MyN) + MyW.WpresL(RL, MyN) - MyW.WpresR(RL, MyN)

                ' PTOT starts at 0, so only positive PL values can raise it.
                PTOT = Math.Max(CDbl(PL), PTOT)
            Next
        End If

        If DR_Side = 1 Then  '*****   DR_SIDE = 1 ==> Loading on RightSide...
            For RL = 0 To MyW.Nd
                If MyW.RES.EL(RL) < LD Then Exit For  'There is no more loading for the wall
                If MyW.RES.EL(RL) > MyW.RES.Top Then Continue For   'element is not active (above top of wall)
                If MyW.RES.EL(RL) < EL_Bottom Then Exit For 'below bottom of wall


                ' For right-side loading the EQI and surcharge terms change sign and the water
                ' difference is taken right minus left. This keeps the load toward the excavation
                ' positive.
                PL = Math.Min(CAL * MyW.SpRI(RL).R(MyN), EL_Limit) - CAL * MyW.EQI(RL, MyN) - MyW.QpresI(RL, MyN) + MyW.WpresR(RL, MyN) - MyW.WpresL(RL, MyN)

                PTOT = Math.Max(CDbl(PL), PTOT)
            Next
        End If
        ' PTOT is already 0 or more here; the absolute value only guards the sign.
        PTOT = Math.Abs(PTOT)

        ' *********************************************************************************************************

        MyW.RES.LagPressure(MyN) = PTOT

    End Sub
    ''' <summary>
    ''' Turns the stage pressure into lagging design forces over the clear span. Moment =
    ''' p·L²·BendF. Shear = p·L·ShearF·cos φ. Axial = p·L·ShearF·sin φ, where φ is the concrete arch
    ''' angle. Both section arrays are indexed by the wall's timber and concrete indices whatever
    ''' the lagging type, so both must hold a valid entry at those indices.
    ''' </summary>
    Sub Lagging_FindDesignMomentShear(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef TS() As TimberLagging, ByRef CS() As ConcreteLagging, ByRef MyI As ProjectInformation, ByVal DR_Side As Integer, ByRef Wsec As Wall)

        'Timber lagging design
        Dim TL As Double 'clear span
        Dim LagM, LagV, PHI, THETA_h, LagP As Double
        Dim ShearF, BendF As Double

        TL = Lagging_FindClearSpan(Wsec, TS(Wsec.LagIndex_Timber), CS(Wsec.LagIndex_Conc), MyI)
        ' LagSpan is one value per wall, not per stage, so each stage overwrites it with the same
        ' span.
        MyW.RES.LagSpan = TL

        PHI = 0
        ' Only concrete lagging is arched; timber and steel keep φ = 0, which gives no axial force
        ' and full shear.
        If Wsec.LagType = 1 Then PHI = CS(Wsec.LagIndex_Conc).ArchAngle * Math.PI / 180

        'bending and shear factors according to the lagging settings
        ShearF = 0.5
        ' Type 0 uses the simple-span factors 1/8 and 1/2, and type 1 uses 1/12 and 0.375. Type 2
        ' takes the user factors. Any other code leaves BendF 0 and ShearF 0.5, so the moment
        ' becomes 0.
        Select Case Wsec.Lag_Settings.BendingType
            Case 0 'simple span
                ShearF = 0.5
                BendF = 0.125
            Case 1
                ShearF = 0.375
                BendF = 1.0 / 12.0
            Case 2 'user defined
                ShearF = Wsec.Lag_Settings.ShearFactor
                BendF = Wsec.Lag_Settings.BendingFactor
        End Select

        ' find the center moment and the support shear assuming the max shear as a conservative value across the entire lagging
        LagM = MyW.RES.LagPressure(MyN) * TL ^ 2 * BendF

        LagP = 0.0
        If PHI <> 0 Then
            THETA_h = MyW.RES.LagPressure(MyN) * TL * ShearF * Math.Sin(PHI)
            ' The axial force is negative when the right side is loaded and positive otherwise.
            If DR_Side = 1 Then
                LagP = -THETA_h
            Else
                LagP = THETA_h
            End If
        End If
        LagV = MyW.RES.LagPressure(MyN) * TL * ShearF * Math.Cos(PHI)

        MyW.RES.LagP(MyN) = LagP
        MyW.RES.LagM(MyN) = LagM
        MyW.RES.LagV(MyN) = LagV

    End Sub
    ''' <summary>
    ''' Clear span of the lagging between soldier piles. Without reinforcement it is the spacing S
    ''' minus the converted beam flange width. With reinforcement it depends on LagPosition: web
    ''' positions subtract the lagging thickness, the rebar centre line subtracts W, and flange
    ''' positions keep the full spacing. Steel plate shares the timber branch, so its deduction uses
    ''' TS.Thick. Example: S 2.5 with converted flange width 0.3 gives 2.2.
    ''' </summary>
    Function Lagging_FindClearSpan(ByRef MyW As Wall, ByRef TS As TimberLagging, ByRef CS As ConcreteLagging, ByRef MyI As ProjectInformation)
        Dim TL As Double
        Select Case MyW.LagType
            Case 0, 2
                If MyW.UseReinforcement = False Then
                    TL = MyW.S - MyW.Beam.bf * MyI.ConvDX
                Else
                    TL = MyW.S
                    Select Case MyW.LagPosition
                        Case -2 ' beam flanges
                        Case -1 ' web Left
                            TL = TL - TS.Thick * MyI.ConvDX 'modified clear span
                        Case 0 'c.l. rebar 
                            TL = TL - MyW.W 'modified clear span
                        Case 1 'web right
                            TL = TL - TS.Thick * MyI.ConvDX 'modified clear span
                        Case 2 'flanges
                    End Select
                End If
            Case 1 'concrete
                If MyW.UseReinforcement = False Then
                    TL = MyW.S - MyW.Beam.bf * MyI.ConvDX
                Else
                    TL = MyW.S
                    Select Case MyW.LagPosition
                        Case -2 ' beam flanges
                        Case -1 ' web Left
                            TL = TL - CS.MySlab.H * MyI.ConvDX 'modified clear span
                        Case 0 'c.l. rebar 
                            TL = TL - MyW.W 'modified clear span
                        Case 1 'web right
                            TL = TL - CS.MySlab.H * MyI.ConvDX 'modified clear span
                        Case 2 'flanges
                    End Select
                End If
        End Select

        ' A deduction larger than the spacing gives 0 instead of a negative span.
        TL = Math.Max(TL, 0.0)
        Return TL
    End Function
    ''' <summary>
    ''' Fills S(row, stage) with 17 rows (0–16) for the base-wall lagging results, one column per
    ''' stage in LagM. Row meanings match the headers in Lagging_GenerateSummaryTableWithHeaders.
    ''' Stages whose base wall is inactive keep only their row-0 label. ST must hold at least as
    ''' many stages as LagM has entries. LangNumber 1 picks the alternate-language text.
    ''' </summary>
    Sub Lagging_GenerateSummaryTable(ByRef MyW As WallResults, ByRef S(,) As String, ByRef Wsec As Wall, ByRef ST As List(Of Stage), ByRef P3 As Project3D_Deep)
        Dim row, headerRows As Integer
        headerRows = 16
        Dim IsSpecial As Boolean
        IsSpecial = False
        ' Secondary piles without reinforcement (type 2) and type 5 walls get secant-wall rows
        ' instead of lagging-section rows.
        If Wsec.WallType = 2 And Wsec.UseReinforcement = False Then IsSpecial = True
        If Wsec.WallType = 5 Then IsSpecial = True
        If IsSpecial Then
            ' This one-column table is replaced by the per-stage ReDim below, since the special
            ' case continues into the stage loop.
            ReDim S(headerRows, 0)
            If LangNumber = 1 Then
                S(0, 0) = "Tipo di panelli"
            Else
                S(0, 0) = "Lagging Type"
            End If
        Else
            ' Any other nonzero wall type has no lagging. The result is a one-column table with a
            ' note and "N/A" in every other row.
            If Wsec.WallType > 0 Then  'wall is not contained within timber
                ReDim S(headerRows, 0)
                If LangNumber = 1 Then
                    S(0, 0) = "Tipo di panelli"
                Else
                    S(0, 0) = "Lagging Type"
                End If
                If LangNumber = 1 Then S(1, 0) = "Paratia non ha panelli" Else S(1, 0) = "Wall does not use lagging"
                For row = 2 To headerRows
                    S(row, 0) = "N/A"
                Next
                Exit Sub
            End If
        End If

        ' ReDim without Preserve clears any earlier contents of S.
        ReDim S(headerRows, MyW.RES.LagM.GetUpperBound(0))
        For i = 0 To MyW.RES.LagM.GetUpperBound(0)
            S(0, i) = "Stage " + CStr(i)
            If Not ST(i).BaseWallIsActive Then Continue For
            Select Case Wsec.WallType
                Case 2 'secondary pile
                    S(1, i) = "secondary pile"
                    S(2, i) = "N/A"
                    S(3, i) = "N/A"
                    S(4, i) = "N/A"
                    S(5, i) = "Conc: " + P3.Concrete(Wsec.ConcMatIndex).Name
                    ' Rows 15 and 16 hold the secant stresses Ri and Ro for that stage.
                    S(15, i) = CStr(MyW.RES.Secant_StressRi(i))
                    S(16, i) = CStr(MyW.RES.Secant_StressRo(i))
                Case 5
                    S(1, i) = "SPTC wall"
                    S(2, i) = "N/A"
                    S(3, i) = "N/A"
                    S(4, i) = "N/A"
                    S(5, i) = "Conc: " + P3.Concrete(Wsec.ConcMatIndex).Name
                    S(15, i) = CStr(MyW.RES.Secant_StressRi(i))
                    S(16, i) = CStr(MyW.RES.Secant_StressRo(i))
                Case 0
                    Select Case Wsec.LagType
                        Case 0
                            S(1, i) = P3.TimberLaggingSections(Wsec.LagIndex_Timber).Name
                            S(2, i) = CStr(Math.Round(P3.TimberLaggingSections(Wsec.LagIndex_Timber).Thick, 5))
                            S(3, i) = CStr(Math.Round(P3.TimberLaggingSections(Wsec.LagIndex_Timber).Sxx, 5))
                            S(4, i) = "N/A"
                            S(5, i) = "Timber: " + P3.Timber(P3.TimberLaggingSections(Wsec.LagIndex_Timber).TimberMat_Index).Name
                            S(15, i) = "N/A"
                            S(16, i) = "N/A"
                        Case 1
                            S(1, i) = P3.ConcreteLaggingSections(Wsec.LagIndex_Conc).MySlab.Name
                            S(2, i) = CStr(Math.Round(P3.ConcreteLaggingSections(Wsec.LagIndex_Conc).MySlab.H, 5))
                            S(3, i) = "N/A"
                            S(4, i) = CStr(P3.ConcreteLaggingSections(Wsec.LagIndex_Conc).ArchAngle)
                            S(5, i) = "Conc: " + P3.Concrete(P3.ConcreteLaggingSections(Wsec.LagIndex_Conc).MySlab.ConcMatIndex).Name
                            S(15, i) = "N/A"
                            S(16, i) = "N/A"
                        Case 2
                            S(1, i) = "Steel-plate"
                            S(2, i) = CStr(Math.Round(Wsec.Lag_SteelT, 5))
                            S(3, i) = "-"
                            S(4, i) = "N/A"
                            S(5, i) = "Fy: " + CStr(Math.Round(Wsec.Lag_SteelFy, P3.GeneralInfo.RoundF)) + P3.GeneralInfo.UnitFy
                            S(15, i) = "N/A"
                            S(16, i) = "N/A"
                    End Select
            End Select

            ' Rows 6–14 hold span, pressure, axial force, moment, shear, both capacities and both
            ' ratios. The span is the single wall value, and the ratios are rounded to three
            ' decimals.
            S(6, i) = CStr(Math.Round(MyW.RES.LagSpan, 4))
            S(7, i) = CStr(Math.Round(MyW.RES.LagPressure(i), 4))
            S(8, i) = CStr(Math.Round(MyW.RES.LagP(i), 4))
            S(9, i) = CStr(Math.Round(MyW.RES.LagM(i), 4))
            S(10, i) = CStr(Math.Round(MyW.RES.LagV(i), 4))
            S(11, i) = CStr(Math.Round(MyW.RES.LagMcap(i), 4))
            S(12, i) = CStr(Math.Round(MyW.RES.LagVcap(i), 4))
            S(13, i) = CStr(Math.Round(MyW.RES.LagFSm(i), 3))
            S(14, i) = CStr(Math.Round(MyW.RES.LagFSv(i), 3))

        Next

    End Sub
    ''' <summary>
    ''' Same table as the WallResults form but with two label columns: column 0 holds row titles and
    ''' column 1 holds units from MyI, so stage i sits in column i+2. Here only an unreinforced type
    ''' 2 wall is treated as a secondary pile. Type 5 falls into the "does not use lagging" branch.
    ''' </summary>
    Sub Lagging_GenerateSummaryTableWithHeaders(ByRef MyW As Wall, ByRef S(,) As String, ByRef MyI As ProjectInformation, ByRef Wres As WallResults, ByRef ST As List(Of Stage), ByRef P3 As Project3D_Deep)
        Dim headerRows, row, nSA As Integer
        headerRows = 16

        If MyW.WallType = 2 And MyW.UseReinforcement = False Then
            ' Resized again by the ReDim after the header block, so only the stage table remains.
            ReDim S(headerRows, 0)
            If LangNumber = 1 Then
                S(0, 0) = "Tipo di panelli"
            Else
                S(0, 0) = "Lagging Type"
            End If
        Else
            If MyW.WallType > 0 Then  'wall is not contained within timber
                ReDim S(headerRows, 0)
                If LangNumber = 1 Then
                    S(0, 0) = "Tipo di panelli"
                Else
                    S(0, 0) = "Lagging Type"
                End If
                If LangNumber = 1 Then S(1, 0) = "Paratia non ha panelli" Else S(1, 0) = "Wall does not use lagging"
                For row = 2 To headerRows
                    S(row, 0) = "N/A"
                Next
                Exit Sub
            End If
        End If

        ' Two extra columns for the titles and units. With stages 0–3 the upper bound is 5.
        ReDim S(headerRows, Wres.RES.LagM.GetUpperBound(0) + 2)
        S(0, 0) = "Stage"
        S(1, 0) = "Section"
        S(2, 0) = "thick"
        S(3, 0) = "Sxx"
        S(4, 0) = "Angle"
        S(5, 0) = "mat."
        S(6, 0) = "Span"
        S(7, 0) = "pressure"
        S(8, 0) = "Axial"
        S(9, 0) = "Moment"
        S(10, 0) = "Shear"
        S(11, 0) = "M.cap"
        S(12, 0) = "V.cap"
        S(13, 0) = "M.check"
        S(14, 0) = "V.check"
        S(15, 0) = "Sec. wall"
        S(16, 0) = "Sec. wall"

        S(0, 1) = "No."
        S(1, 1) = "Name"
        S(2, 1) = "(" + MyI.UnitD + ")"
        S(3, 1) = "(" + MyI.UnitSxx + "/" + MyI.UnitL + ")"
        S(4, 1) = "(deg)"
        S(5, 1) = "name"
        S(6, 1) = "(" + MyI.UnitL + ")"
        S(7, 1) = "(" + MyI.UnitS + ")"
        S(8, 1) = "(" + MyI.UnitF + ")"
        S(9, 1) = "(" + MyI.UnitM + ")"
        S(10, 1) = "(" + MyI.UnitF + ")"
        S(11, 1) = "(" + MyI.UnitM + ")"
        S(12, 1) = "(" + MyI.UnitF + ")"
        S(13, 1) = " "
        S(14, 1) = " "
        S(15, 1) = "Ri (" + MyI.UnitFy + ")"
        S(16, 1) = "Ro (" + MyI.UnitFy + ")"

        'i = stage number
        'nSA = string array column number
        For i = 0 To Wres.RES.LagM.GetUpperBound(0)
            nSA = i + 2
            S(0, nSA) = CStr(i)
            If Not ST(i).BaseWallIsActive Then Continue For
            If MyW.WallType = 2 And MyW.UseReinforcement = False Then
                S(1, nSA) = "secondary pile"
                S(2, nSA) = "N/A"
                S(3, nSA) = "N/A"
                S(4, nSA) = "N/A"
                ' The secondary pile's material name comes from the concrete lagging section's
                ' slab, not from a wall material index.
                S(5, nSA) = "Conc: " + P3.Concrete(P3.ConcreteLaggingSections(MyW.LagIndex_Conc).MySlab.ConcMatIndex).Name
                S(15, nSA) = CStr(Wres.RES.Secant_StressRi(i))
                S(16, nSA) = CStr(Wres.RES.Secant_StressRo(i))
            Else
                Select Case MyW.LagType
                    Case 0
                        'timber
                        S(1, nSA) = P3.TimberLaggingSections(MyW.LagIndex_Timber).Name
                        S(2, nSA) = CStr(Math.Round(P3.TimberLaggingSections(MyW.LagIndex_Timber).Thick, 5))
                        S(3, nSA) = CStr(Math.Round(P3.TimberLaggingSections(MyW.LagIndex_Timber).Sxx, 5))
                        S(4, nSA) = "N/A"
                        S(5, nSA) = "Timber: " + P3.Timber(P3.TimberLaggingSections(MyW.LagIndex_Timber).TimberMat_Index).Name
                        S(15, nSA) = "N/A"
                        S(16, nSA) = "N/A"
                    Case 1
                        S(1, nSA) = P3.ConcreteLaggingSections(MyW.LagIndex_Conc).MySlab.Name
                        S(2, nSA) = CStr(Math.Round(P3.ConcreteLaggingSections(MyW.LagIndex_Conc).MySlab.H, 5))
                        S(3, nSA) = "N/A"
                        S(4, nSA) = CStr(P3.ConcreteLaggingSections(MyW.LagIndex_Conc).ArchAngle)
                        S(5, nSA) = "Conc: " + P3.Concrete(P3.ConcreteLaggingSections(MyW.LagIndex_Conc).MySlab.ConcMatIndex).Name
                        S(15, nSA) = "N/A"
                        S(16, nSA) = "N/A"
                    Case 2
                        S(1, nSA) = "Steel-plate"
                        S(2, nSA) = CStr(Math.Round(MyW.Lag_SteelT, 5))
                        S(3, nSA) = "-"
                        S(4, nSA) = "N/A"
                        S(5, nSA) = "Fy: " + CStr(Math.Round(MyW.Lag_SteelFy, P3.GeneralInfo.RoundF)) + P3.GeneralInfo.UnitFy
                        S(15, nSA) = "N/A"
                        S(16, nSA) = "N/A"
                End Select
            End If

            S(6, nSA) = CStr(Math.Round(Wres.RES.LagSpan, 4))
            S(7, nSA) = CStr(Math.Round(Wres.RES.LagPressure(i), 4))
            S(8, nSA) = CStr(Math.Round(Wres.RES.LagP(i), 4))
            S(9, nSA) = CStr(Math.Round(Wres.RES.LagM(i), 4))
            S(10, nSA) = CStr(Math.Round(Wres.RES.LagV(i), 4))
            S(11, nSA) = CStr(Math.Round(Wres.RES.LagMcap(i), 4))
            S(12, nSA) = CStr(Math.Round(Wres.RES.LagVcap(i), 4))
            S(13, nSA) = CStr(Math.Round(Wres.RES.LagFSm(i), 3))
            S(14, nSA) = CStr(Math.Round(Wres.RES.LagFSv(i), 3))

        Next

    End Sub
    ''' <summary>
    ''' Per-stage table covering the base wall and its wall elements. Each column shows whichever
    ''' source, the base wall or an element, was last found to have a higher moment or shear ratio.
    ''' Walls of nonzero type count as lagged only if some active element of this wall uses a
    ''' timber-type (WallType 0) section. Every stage column starts at "Not used"/"N/A", so inactive
    ''' stages stay readable.
    ''' </summary>
    Sub Lagging_GenerateSummaryTable(ByRef MyW As Wall, ByRef S(,) As String, ByRef WEL As List(Of WallElement), ByRef Windex As Integer, ByRef OptionIncludeWallElementsB As Boolean, ByRef WSEC() As Wall, ByRef MyWres As WallResults, ByRef ST As List(Of Stage), ByRef P3 As Project3D_Deep)
        Dim row, headerRows, SecID, i, NWE As Integer
        NWE = WEL.Count - 1
        headerRows = 16

        Select Case MyW.WallType
            Case 2
                ' An unreinforced secondary pile or a type 5 wall always gets the full table.
                If Not MyW.UseReinforcement Then GoTo ONLY_USE_WALL_SECTION
            Case 5
                GoTo ONLY_USE_WALL_SECTION
        End Select

        ' Reached for reinforced type 2 and other nonzero types. One active timber-type element at
        ' any stage is enough to build the full table.
        If MyW.WallType > 0 Then
            If NWE >= 0 Then
                For j = 0 To NWE
                    If WEL(j).WallIndex = Windex Then
                        For k = 0 To WEL(j).IsActive.GetUpperBound(0)
                            If WEL(j).IsActive(k) Then
                                If WSEC(WEL(j).WallProperty(k)).WallType = 0 Then
                                    GoTo ONLY_USE_WALL_SECTION
                                End If
                            End If
                        Next
                    End If
                Next
            End If
            'at this point no timber wall element has been found
            ReDim S(headerRows, 0)
            S(0, 0) = "Lagging Type"
            S(1, 0) = "Wall does not use lagging"
            For row = 2 To headerRows
                S(row, 0) = "N/A"
            Next
            Exit Sub
        End If

' Type 0 walls come here directly, without the element search.
ONLY_USE_WALL_SECTION:
        ReDim S(headerRows, MyWres.RES.LagM.GetUpperBound(0))
        Dim L, Lcf, RA As Double
        Dim M, V, MC, VC, FSM, FSV As Double


        For i = 0 To MyWres.RES.LagM.GetUpperBound(0)
            S(0, i) = "Stage " + CStr(i)
            L = 0.0
            Lcf = 0.0
            RA = 0.0
            M = 0.0
            V = 0.0
            MC = 0.0
            VC = 0.0
            FSM = 0.0
            FSV = 0.0
            S(1, i) = "Not used"
            S(2, i) = "N/A"
            S(3, i) = "N/A"
            S(4, i) = "N/A"
            S(5, i) = "N/A"
            S(6, i) = "N/A"
            S(7, i) = "N/A"
            S(8, i) = "N/A"
            S(9, i) = "N/A"
            S(10, i) = "N/A"
            S(11, i) = "N/A"
            S(12, i) = "N/A"
            S(13, i) = "N/A"
            S(14, i) = "N/A"
            S(15, i) = "N/A"
            S(16, i) = "N/A"

            If ST(i).BaseWallIsActive Then
                ' Base-wall values are only filled for timber-type walls and unreinforced
                ' secondary piles. For a type 5 wall only elements can fill a column.
                If MyW.WallType = 0 Or (MyW.WallType = 2 And Not MyW.UseReinforcement) Then
                    If MyW.WallType = 2 Then
                        S(1, i) = "secondary pile"
                        S(2, i) = "N/A"
                        S(3, i) = "N/A"
                        S(4, i) = "N/A"
                        S(5, i) = "Conc: " + P3.Concrete(P3.ConcreteLaggingSections(MyW.LagIndex_Conc).MySlab.ConcMatIndex).Name
                        S(15, i) = CStr(MyWres.RES.Secant_StressRi(i))
                        S(16, i) = CStr(MyWres.RES.Secant_StressRo(i))
                    Else
                        Select Case MyW.LagType
                            Case 0
                                S(1, i) = P3.TimberLaggingSections(MyW.LagIndex_Timber).Name
                                S(2, i) = CStr(Math.Round(P3.TimberLaggingSections(MyW.LagIndex_Timber).Thick, 5))
                                S(3, i) = CStr(Math.Round(P3.TimberLaggingSections(MyW.LagIndex_Timber).Sxx, 5))
                                S(4, i) = "N/A"
                                S(5, i) = "Timber: " + P3.Timber(P3.TimberLaggingSections(MyW.LagIndex_Timber).TimberMat_Index).Name
                            Case 1
                                S(1, i) = P3.ConcreteLaggingSections(MyW.LagIndex_Conc).MySlab.Name
                                S(2, i) = CStr(Math.Round(P3.ConcreteLaggingSections(MyW.LagIndex_Conc).MySlab.H, 5))
                                S(3, i) = "N/A"
                                S(4, i) = CStr(P3.ConcreteLaggingSections(MyW.LagIndex_Conc).ArchAngle)
                                S(5, i) = "Conc: " + P3.Concrete(P3.ConcreteLaggingSections(MyW.LagIndex_Conc).MySlab.ConcMatIndex).Name
                            Case 2
                                S(1, i) = "Steel-plate"
                                S(2, i) = CStr(Math.Round(MyW.Lag_SteelT, 5))
                                S(3, i) = "-"
                                S(4, i) = "N/A"
                                S(5, i) = "Fy: " + CStr(Math.Round(MyW.Lag_SteelFy, P3.GeneralInfo.RoundF)) + P3.GeneralInfo.UnitFy
                                S(15, i) = "N/A"
                                S(16, i) = "N/A"
                        End Select
                    End If

                    ' FSM and FSV keep the ratios now shown, so the element loop below can tell
                    ' whether an element governs.
                    L = MyWres.RES.LagSpan
                    Lcf = MyWres.RES.LagPressure(i)
                    RA = MyWres.RES.LagP(i)
                    M = MyWres.RES.LagM(i)
                    V = MyWres.RES.LagV(i)
                    MC = MyWres.RES.LagMcap(i)
                    VC = MyWres.RES.LagVcap(i)
                    FSM = MyWres.RES.LagFSm(i)
                    FSV = MyWres.RES.LagFSv(i)

                    S(6, i) = CStr(Math.Round(MyWres.RES.LagSpan, 4))
                    S(7, i) = CStr(Math.Round(MyWres.RES.LagPressure(i), 4))
                    S(8, i) = CStr(Math.Round(MyWres.RES.LagP(i), 4))
                    S(9, i) = CStr(Math.Round(MyWres.RES.LagM(i), 4))
                    S(10, i) = CStr(Math.Round(MyWres.RES.LagV(i), 4))
                    S(11, i) = CStr(Math.Round(MyWres.RES.LagMcap(i), 4))
                    S(12, i) = CStr(Math.Round(MyWres.RES.LagVcap(i), 4))
                    S(13, i) = CStr(Math.Round(MyWres.RES.LagFSm(i), 3))
                    S(14, i) = CStr(Math.Round(MyWres.RES.LagFSv(i), 3))

                End If
            End If


            For j = 0 To NWE
                ' IsActive and WallProperty are indexed by stage, so an element can use different
                ' sections at different stages.
                If WEL(j).WallIndex = Windex And WEL(j).IsActive(i) Then
                    SecID = WEL(j).WallProperty(i)
                    If WSEC(SecID).WallType = 0 Then
                        ' Replaces the column when either ratio is higher than the one now shown,
                        ' then keeps that element's ratios for the next comparison. Example: base
                        ' (0.6, 0.5), element 0 (0.7, 0.4) replaces it. Then element 1 (0.65,
                        ' 0.45) also replaces it, because 0.45 > 0.4.
                        If WEL(j).LagFSm(i) > FSM Or WEL(j).LagFSv(i) > FSV Then
                            S(0, i) = "Stage " + CStr(i) + " element " + CStr(j) + " " + WEL(j).Name
                            ' The branch follows the base wall's lagging type, but the section
                            ' indices come from the element's wall section. A steel-plate base
                            ' wall has no branch here, so rows 1–5 keep their earlier text.
                            Select Case MyW.LagType
                                Case 0
                                    'timber
                                    S(1, i) = P3.TimberLaggingSections(WSEC(SecID).LagIndex_Timber).Name
                                    S(2, i) = CStr(Math.Round(P3.TimberLaggingSections(WSEC(SecID).LagIndex_Timber).Thick, 5))
                                    S(3, i) = CStr(Math.Round(P3.TimberLaggingSections(WSEC(SecID).LagIndex_Timber).Sxx, 5))
                                    S(4, i) = "N/A"
                                    S(5, i) = "Timber: " + P3.Timber(P3.TimberLaggingSections(WSEC(SecID).LagIndex_Timber).TimberMat_Index).Name
                                Case 1
                                    S(1, i) = P3.ConcreteLaggingSections(WSEC(SecID).LagIndex_Conc).MySlab.Name
                                    S(2, i) = CStr(Math.Round(P3.ConcreteLaggingSections(WSEC(SecID).LagIndex_Conc).MySlab.H, 5))
                                    S(3, i) = "N/A"
                                    S(4, i) = CStr(P3.ConcreteLaggingSections(WSEC(SecID).LagIndex_Conc).ArchAngle)
                                    S(5, i) = "Conc: " + P3.Concrete(P3.ConcreteLaggingSections(WSEC(SecID).LagIndex_Conc).MySlab.ConcMatIndex).Name
                            End Select

                            L = WEL(j).LagSpan(i)
                            Lcf = WEL(j).LagPressure(i)
                            RA = WEL(j).LagP(i)
                            M = WEL(j).LagM(i)
                            V = WEL(j).LagV(i)
                            MC = WEL(j).LagMcap(i)
                            VC = WEL(j).LagVcap(i)
                            FSM = WEL(j).LagFSm(i)
                            FSV = WEL(j).LagFSv(i)

                            S(6, i) = CStr(Math.Round(L, 4))
                            S(7, i) = CStr(Math.Round(Lcf, 4))
                            S(8, i) = CStr(Math.Round(RA, 4))
                            S(9, i) = CStr(Math.Round(M, 4))
                            S(10, i) = CStr(Math.Round(V, 4))
                            S(11, i) = CStr(Math.Round(MC, 4))
                            S(12, i) = CStr(Math.Round(VC, 4))
                            S(13, i) = CStr(Math.Round(FSM, 3))
                            S(14, i) = CStr(Math.Round(FSV, 3))
                        End If
                    End If
                End If
            Next j

        Next i


    End Sub
    ''' <summary>
    ''' Applies the steel-plate thickness from OptimizeSteelPlateLaggingThicknessGen to
    ''' MyW.Lag_SteelT. When askToReplace is set the user must confirm; without it the thickness is
    ''' applied directly. A failed search only warns when askToReplace is set and otherwise changes
    ''' nothing.
    ''' </summary>
    Sub OptimizeSteelPlateLaggingThickness(ByRef MyW As Wall, ByRef MyI As ProjectInformation, ByRef askToReplace As Boolean, ByRef Wres As WallResults)
        Dim ValFound As Boolean
        Dim LagPlateThickness_m As Double = OptimizeSteelPlateLaggingThicknessGen(MyW, MyI, ValFound, Wres)
        Dim ReplaceLag As Boolean
        If ValFound Then
            If askToReplace Then
                Dim sQ As String = "The recommended optimized steel plate lagging thickness is " + CStr(Math.Round(LagPlateThickness_m, MyI.RoundDX)) + MyI.UnitD + vbCrLf
                sQ += "Would you like to use this thickness?"
                If MsgBox(sQ, MsgBoxStyle.YesNo, MyProgName + ":  Steel-plate lagging thickness") = MsgBoxResult.Yes Then ReplaceLag = True
            Else
                ReplaceLag = True
            End If

            If ReplaceLag Then
                MyW.Lag_SteelT = LagPlateThickness_m
            End If
        Else
            If askToReplace Then
                Dim sM As String = "Optimal steel-plate lagging thickness not found. Please manually change lagging."
                MsgBox(sM, MsgBoxStyle.OkOnly, MyProgName + ":  Warning")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the thinnest plate from a fixed ascending list whose factored capacities cover the
    ''' design forces; if none does, returns the current Lag_SteelT. The design forces are the
    ''' largest stage moment and the shear at that same stage. ValFound is only ever set True, so
    ''' the caller must pass False.
    ''' </summary>
    Private Function OptimizeSteelPlateLaggingThicknessGen(ByRef MyW As Wall, ByRef MyI As ProjectInformation, ByRef ValFound As Boolean, ByRef MyWres As WallResults) As Double
        Dim OG_T As Double = MyW.Lag_SteelT  'in m
        Dim AvailableT_M() As Double = {0.5, 0.75, 1.0, 1.25, 1.5, 1.75, 2.0}

        ' 1) Find max loads
        Dim MaxM As Double = 0
        Dim MaxV As Double = 0
        For i = 0 To MyWres.RES.LagM.GetUpperBound(0)
            ' If every LagM is 0 or less, MaxM and MaxV stay 0 and the first candidate always
            ' passes.
            If MyWres.RES.LagM(i) > MaxM Then
                MaxM = MyWres.RES.LagM(i)
                MaxV = MyWres.RES.LagV(i)
            End If
        Next

        ' 2) find next smallest plate

        'convert units
        If MyI.UnitSystem > 1 Then  'in ft or in
            ' Unit systems above 1 use a different candidate list. It is converted with the factor
            ' between UnitConvert(10) and the current system and rounded to that system's rD
            ' digits.
            AvailableT_M = {1.0, 1.5, 2.0, 2.5, 3.0, 3.5, 4.0, 4.5, 5.0}
            Dim MyU As UnitConversion = DetermineUnitConvertor(UnitConvert(10), UnitConvert(MyI.UnitSystem - 1))
            For i = 0 To AvailableT_M.GetUpperBound(0)
                AvailableT_M(i) *= MyU.D
                AvailableT_M(i) = Math.Round(AvailableT_M(i), MyU.rD)
            Next
        End If
        ' find smallest T is first to satisfy max M and V
        Dim MCAP, VCAP, FT, Sxx As Double
        Dim myplaterec As TimberLagging

        ' The candidate thickness is written into this record on each pass before its Sxx is
        ' calculated.
        myplaterec = New TimberLagging(" ", 2.0, 0)

        For i = 0 To AvailableT_M.GetUpperBound(0)
            FT = MyW.Lag_SteelFy
            myplaterec.Thick = AvailableT_M(i)
            Sxx = myplaterec.CalcSxx(MyI)
            myplaterec.Sxx = Sxx
            MCAP = myplaterec.MomentCapacity(myplaterec, FT, MyI)
            'assume repetitive member allowance (a minimum of 3 retaining wall plates) per AASHTO...
            ' ...table 3.22.1B code AASHT0 BRDG-9.5.3
            MCAP = 0.9 * MCAP 'apply repetitive factor'
            VCAP = myplaterec.ShearCap(myplaterec, FT * 0.6, MyI)
            VCAP = 0.9 * VCAP
            ' Candidates rise, so the first one that passes is the thinnest. Example: capacities
            ' rising through 1.0, 1.6, 2.3 against MaxM 1.5 stop at the second candidate, if its
            ' shear also passes.
            If MCAP >= MaxM And VCAP >= MaxV Then
                ValFound = True
                OG_T = AvailableT_M(i)
                Exit For
            End If
        Next

        Return OG_T

    End Function
    ''' <summary>
    ''' Designs the lagging of one wall element at stage MyN. The steps match Lagging_Design, but
    ''' the section comes from WallProperty(MyN) and the results go into the element's own arrays.
    ''' Only active elements whose section is of wall type 0 are designed; others keep their earlier
    ''' values. Pressure settings and node results come from the base wall MyWbase and Wres.
    ''' Exceptions are swallowed.
    ''' </summary>
    Sub Lagging_DesignWallElement(ByRef MyW As WallElement, ByRef WSEC() As Wall, ByRef MyWbase As Wall, ByRef MyN As Integer, ByRef ST As Stage, ByRef TS() As TimberLagging, ByRef CS() As ConcreteLagging, ByRef MyI As ProjectInformation, ByRef UseFSlagB As Boolean, ByRef FSlagUser As Double, ByRef Wres As WallResults, ByRef p3 As Project3D_Deep)
        Dim DR_Side As Integer        'is the loaded side DR_Side = -1 = left, DR_Side = 1 = right
        Dim UNLOAD As Boolean
        Dim VRF As Double
        Dim FSlag As Double = 1.0
        Dim WID As Integer
        Dim MCAP, VCAP, FT, Sxx, RZ As Double
        Try
            WID = MyW.WallProperty(MyN)
            If WSEC(WID).WallType <> 0 Then Exit Sub 'lagging only analyzed for timber lagging elements
            If Not MyW.IsActive(MyN) Then Exit Sub  'only analyze active lagging elements

            ' As in Lagging_Design, this must run first: it sets DR_Side and LagPressure(MyN),
            ' which the moment/shear step reads.
            Call Lagging_FindMaxPressuresWallElement(MyW, MyWbase, MyN, ST, DR_Side, MyI, Wres)
            Call Lagging_FindDesignMomentShearWallElement(MyW, WSEC(WID), MyN, TS, CS, MyI, DR_Side, Wres)
            'factor for load
            If FSlagUser <> 1.0 And UseFSlagB Then
                FSlag = FSlagUser
                MyW.LagPressure(MyN) *= FSlag
                MyW.LagM(MyN) *= FSlag
                MyW.LagV(MyN) *= FSlag
                MyW.LagP(MyN) *= FSlag
            End If
            Select Case WSEC(WID).LagType
                Case 0
                    'timber
                    FT = p3.Timber(p3.TimberLaggingSections(WSEC(WID).LagIndex_Timber).TimberMat_Index).Ft(0)
                    Sxx = p3.TimberLaggingSections(WSEC(WID).LagIndex_Timber).CalcSxx(MyI)
                    p3.TimberLaggingSections(WSEC(WID).LagIndex_Timber).Sxx = Sxx
                    MCAP = p3.TimberLaggingSections(WSEC(WID).LagIndex_Timber).MomentCapacity(p3.TimberLaggingSections(WSEC(WID).LagIndex_Timber), FT, MyI)
                    MCAP = 0.85 * MCAP 'apply repetitive factor
                    VCAP = p3.TimberLaggingSections(WSEC(WID).LagIndex_Timber).ShearCap(p3.TimberLaggingSections(WSEC(WID).LagIndex_Timber), FT, MyI)
                    VCAP = 0.85 * VCAP

                Case 1
                    'concrete lagging slab
                    If DR_Side > 0 Then UNLOAD = False Else UNLOAD = True
                    Dim FC, F1 As Double
                    FC = ConcreteCodes(p3.DesignSections(0).ConcCodeIndex).Fb
                    F1 = p3.ConcreteLaggingSections(WSEC(WID).LagIndex_Conc).MySlab.Bf * MyI.ConvDX ' width of strip in m
                    VRF = VFrFvc_ACI318(0, p3.ConcreteLaggingSections(WSEC(WID).LagIndex_Conc).MySlab.Fc, 0.85, MyI.UnitSystem, MyI, True, False)
                    ' Strip capacities are divided by the strip width to get per-unit-width
                    ' values, as in the base-wall design.
                    MCAP = Mu_RectConc(p3.ConcreteLaggingSections(WSEC(WID).LagIndex_Conc).MySlab, RZ, UNLOAD, MyI.UnitSystem, FC) / F1 'convert capacity to shear and moment per unit width
                    VCAP = Vconc_Cap_Slab(p3.ConcreteLaggingSections(WSEC(WID).LagIndex_Conc).MySlab, 0.0, 2, 0.0, MyI) / F1

                Case 2
                    'steel plate
                    Dim myplaterec As TimberLagging
                    FT = WSEC(WID).Lag_SteelFy
                    myplaterec = New TimberLagging(" ", 0.0, 0)
                    myplaterec.Thick = WSEC(WID).Lag_SteelT
                    Sxx = myplaterec.CalcSxx(MyI)
                    myplaterec.Sxx = Sxx
                    MCAP = myplaterec.MomentCapacity(myplaterec, FT, MyI)
                    'assume repetitive member allowance (a minimum of 3 retaining wall plates) per AASHTO...
                    ' ...table 3.22.1B code AASHT0 BRDG-9.5.3
                    MCAP = 0.9 * MCAP 'apply repetitive factor'
                    VCAP = myplaterec.ShearCap(myplaterec, FT * 0.6, MyI)
                    VCAP = 0.9 * VCAP
            End Select

            Try
                MyW.LagMcap(MyN) = MCAP
                MyW.LagVcap(MyN) = VCAP
                ' Same ratio rule as the base wall: demand over capacity, rounded to three
                ' decimals, and 0 when capacity is 0 or less.
                If MCAP > 0 Then
                    MyW.LagFSm(MyN) = Math.Round(MyW.LagM(MyN) / MCAP, 3)
                Else
                    MyW.LagFSm(MyN) = 0.0
                End If
                If VCAP > 0 Then
                    MyW.LagFSv(MyN) = Math.Round(MyW.LagV(MyN) / VCAP, 3)
                Else
                    MyW.LagFSv(MyN) = 0.0
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Element form of Lagging_FindMaxPressures. It reads the base wall's settings and node results
    ''' but only at nodes between the element's Bottom and Top. Unlike the base-wall form, the
    ''' default method keeps the 0.6 fraction and the cap for steel plate too.
    ''' </summary>
    Sub Lagging_FindMaxPressuresWallElement(ByRef MyW As WallElement, ByRef MyWL As Wall, ByRef MyN As Integer, ByRef ST As Stage, ByRef DR_Side As Integer, ByRef MyI As ProjectInformation, ByRef MyWLres As WallResults)
        Dim PTOT As Double
        Dim LD As Double
        Dim PL As Object

        'default is 0.4KSF
        Dim EL_Limit As Double = 0.4
        If MyI.UnitSystem > 1 Then EL_Limit *= UnitConvert(0).S / UnitConvert(MyI.UnitSystem - 1).S

        Dim CAL As Double = 0.6

        'Lagging pressure---------------------------------------
        Select Case MyWL.Lag_Settings.PressureType

            Case 0  'California Method

            Case 1      '100% pressure applied, regardless of type of loading
                CAL = 1.0  'lagging pressure is 100%, not 60% of loading
                EL_Limit = 10000000000.0

            Case 2  'User-defined pressure
                CAL = MyWL.Lag_Settings.PressureFactor
                EL_Limit = MyWL.Lag_Settings.MaxPressure

        End Select

        'calculations
        MyW.LagPressure(MyN) = 0   'This is the term used for determining pressure in Lagging_FindDesignMomentShear() and for graphics purposes in the WallResults() structure

        'find if DR_Side = 1 (drives to the right), or DR_Side = -1 (drives to the left).
        If ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y > ST.SurfaceR(0).Y Then
            DR_Side = -1  'loaded on the LEFT
            LD = ST.SurfaceR(0).Y      'Loaded elevation is greater than surface
        ElseIf ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y < ST.SurfaceR(0).Y Then
            DR_Side = 1
            LD = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y      'Loaded elevation is greater than surface
        Else
            DR_Side = 0
            Exit Sub 'no loading
        End If


        '============================================================================================
        ' OBTAIN LAGGING LOADING acting on wall due to earth, phreatic, and surcharge loadings.......
        '============================================================================================
        '
        'PTOT = maximum of (k*p + q + w), with the earth pressure limited to EL_Limit
        If DR_Side = -1 Then  '*****   DR_SIDE = -1 ==> Loading on LeftSid...
            For RL = 0 To MyWLres.Nd
                If MyWLres.RES.EL(RL) < LD Then Exit For  'There is no more loading for the wall
                ' Element limits replace the wall bottom and top. The loop still stops at the
                ' first node below LD or below the element.
                If MyWLres.RES.EL(RL) < MyW.Bottom Then Exit For 'element is not active (below bottom of wall element)
                If MyWLres.RES.EL(RL) > MyW.Top Then Continue For   'element is not active (above top of wall element)

                PL = Math.Min(CAL * MyWLres.SpLI(RL).R(MyN), EL_Limit) + CAL * MyWLres.EQI(RL, MyN) + MyWLres.QpresI(RL, MyN) + MyWLres.WpresL(RL, MyN) - MyWLres.WpresR(RL, MyN)

                PTOT = Math.Max(CDbl(PL), PTOT)
            Next
        End If

        If DR_Side = 1 Then  '*****   DR_SIDE = 1 ==> Loading on RightSide...
            For RL = 0 To MyWLres.Nd
                If MyWLres.RES.EL(RL) < LD Then Exit For  'There is no more loading for the wall
                If MyWLres.RES.EL(RL) < MyW.Bottom Then Exit For 'element is not active (below bottom of wall element)
                If MyWLres.RES.EL(RL) > MyW.Top Then Continue For   'element is not active (above top of wall element)


                PL = Math.Min(CAL * MyWLres.SpRI(RL).R(MyN), EL_Limit) - CAL * MyWLres.EQI(RL, MyN) - MyWLres.QpresI(RL, MyN) + MyWLres.WpresR(RL, MyN) - MyWLres.WpresL(RL, MyN)

                PTOT = Math.Max(CDbl(PL), PTOT)
            Next
        End If
        PTOT = Math.Abs(PTOT)

        ' *********************************************************************************************************

        MyW.LagPressure(MyN) = PTOT

    End Sub
    ''' <summary>
    ''' Element form of the design forces, always using simple-span factors whatever the bending
    ''' setting: M = p·L²/8, V = p·L/2·cos φ, and axial p·L/2·sin φ. The span is stored per stage,
    ''' because elements can change section between stages.
    ''' </summary>
    Sub Lagging_FindDesignMomentShearWallElement(ByRef MyWE As WallElement, ByRef MyW As Wall, ByRef MyN As Integer, ByRef TS() As TimberLagging, ByRef CS() As ConcreteLagging, ByRef MyI As ProjectInformation, ByVal DR_Side As Integer, ByRef MyWres As WallResults)

        'Timber lagging design
        Dim TL As Double 'clear span
        Dim LagM, LagM_cf, LagV, PHI, THETA_h, LagP As Double

        TL = Lagging_FindClearSpan(MyW, TS(MyW.LagIndex_Timber), CS(MyW.LagIndex_Conc), MyI)
        MyWE.LagSpan(MyN) = TL

        PHI = 0
        If MyW.LagType = 1 Then PHI = CS(MyW.LagIndex_Conc).ArchAngle * Math.PI / 180

        'find moment assuming simple span
        ' find the center moment and the support shear assuming the max shear as a conservative value across the entire lagging
        LagM_cf = MyWE.LagPressure(MyN) * TL ^ 2 / 8.0 'we use this conservative approach' for element we look at element as simple span
        LagM = LagM_cf

        LagP = 0.0
        If PHI <> 0 Then
            THETA_h = MyWE.LagPressure(MyN) * TL / 2.0 * Math.Sin(PHI)

            If DR_Side = 1 Then
                LagP = -THETA_h
            Else
                LagP = THETA_h
            End If
        End If
        LagV = MyWE.LagPressure(MyN) * TL / 2.0 * Math.Cos(PHI)

        MyWE.LagP(MyN) = LagP
        MyWE.LagM(MyN) = LagM
        MyWE.LagV(MyN) = LagV

    End Sub
    ''' <summary>
    ''' Checks the bottom bar layer of a concrete lagging slab against the FHWA min and max steel
    ''' percentages and records the result in C. The steel ratio is taken over Bf times the depth H
    ''' less the bottom cover. Both FHWA calls also append their working to MyXML.
    ''' </summary>
    Sub ConcreteLagging_CheckAsMinAsMax(ByRef C As ConcreteLagging_MinMaxReinforcement, ByRef SL As ConcreteSection, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation)
        C.IsApplicable = True
        Dim SR_FHWA_min As Double = FHWA_MinSteelPercent(SL.Fc, SL.Fy, MyI, MyXML)
        Dim SR_FHWA_max As Double = FHWA_MaxSteelPercent(SL.Fc, SL.Fy, MyI, MyXML)

        Dim SR_test As Double
        ' Example: Bf 12, H 6, cover 2 give A_test = 48. A bottom area of 0.4 is then 0.833
        ' percent.
        Dim A_test As Double = SL.Bf * (SL.H - SL.RSbot(0).C)
        SR_test = SL.RSbot(0).Ast / A_test * 100

        C.AsCurrent = SL.RSbot(0).Ast
        ' The percentages are turned back into areas over the same A_test, so AsMin and AsMax
        ' compare directly with AsCurrent.
        C.AsMin = SR_FHWA_min * 0.01 * A_test
        C.AsMax = SR_FHWA_max * 0.01 * A_test
        C.MeetsMaxReinf = True
        C.MeetsMinReinf = True

        If SR_test < SR_FHWA_min Then C.MeetsMinReinf = False
        If SR_test > SR_FHWA_max Then C.MeetsMaxReinf = False
    End Sub
    ''' <summary>
    ''' Minimum steel percentage 0.24·√(1000·Fc) / Fy. Fc and Fy are taken ByVal, so the unit
    ''' rescaling below does not change the caller's values. Example: Fc 4 and Fy 60 give
    ''' 0.24·63.25/60 = 0.253 percent.
    ''' </summary>
    Function FHWA_MinSteelPercent(ByVal Fc As Double, ByVal Fy As Double, ByRef MyI As ProjectInformation, ByRef MyXLR As MyXML_Result) As Double
        MyXLR.Add_SimpleText("Examine minimum steel percentage on shotcrete facing according to FHWA.")
        If MyI.UnitSystem > 1 Then
            Fc *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
            Fy *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
        End If
        Dim res As Double = (0.24 * Math.Sqrt(Fc * 1000)) / Fy
        MyXLR.Add_TwoParametersTimesTwoParameterFractionExtended("p", "min%", "0.24", "", "", "", "    f", "c(psi)", "", "f", "y (ksi)", "", CStr(Math.Round(res, 4)), "%", 0.24, 0, Math.Round(Fc * 1000, 1), 1.0, 1.0, Math.Round(Fy, 2), 2)
        Return res
    End Function
    ''' <summary>
    ''' Maximum steel percentage 0.05·1000·Fc / Fy · 90 / (90 + Fy). Example: Fc 4 and Fy 60 give
    ''' 200/60·90/150 = 2.0 percent. The coefficient in the report is 4.5/(90 + Fy), the same
    ''' product: 0.03 for Fy 60.
    ''' </summary>
    Function FHWA_MaxSteelPercent(ByVal Fc As Double, ByVal Fy As Double, ByRef MyI As ProjectInformation, ByRef MyXLR As MyXML_Result) As Double
        MyXLR.Add_SimpleText("Examine maximum steel percentage on shotcrete facing according to FHWA.")
        If MyI.UnitSystem > 1 Then
            Fc *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
            Fy *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
        End If
        Dim res As Double = (0.05 * (Fc * 1000)) / Fy * (90 / (90 + Fy))
        MyXLR.Add_TwoParametersTimesTwoParameterFractionExtended("p", "max%", "0.05 [90ksi/(90ksi + Fy)]", "", "", "", "    f", "c(psi)", "", "f", "y (ksi)", "", CStr(Math.Round(res, 4)), "%", Math.Round(4.5 / (90 + Fy), 4), 0, Math.Round(Fc * 1000, 1), 1.0, 1.0, Math.Round(Fy, 2), 0)
        Return res
    End Function
    ''' <summary>
    ''' Percentage of steel over half the depth: area per unit length Ast/S divided by 0.5·H, times
    ''' 100. Example: Ast 0.2 at S 1 with H 6 gives 0.2/3·100 = 6.67. Below pmin only MeetsMin goes
    ''' False, above pmax only MeetsMax, so both can't fail together. The area and percentage are
    ''' also written to the report.
    ''' </summary>
    Function PercentSteel_H(ByRef H As Double, ByRef R As Rebar, ByRef S As Double, ByRef MyXLR As MyXML_Result, ByRef subscr As String, pmin As Double, pmax As Double, ByRef MeetsMin As Boolean, ByRef MeetsMax As Boolean, ByRef MyI As ProjectInformation) As Double
        MeetsMax = True
        MeetsMin = True
        Dim A, res As Double
        A = R.Ast / S
        MyXLR.Add_TwoParameterFractionExtended("Reinforcement area " + R.Name + " A", "s." + subscr, R.Name, "", "", "space", subscr, "", CStr(Math.Round(A, MyI.RoundA + 3)), MyI.UnitD + "2/" + MyI.UnitD, Math.Round(R.Ast, MyI.RoundA + 3), 1.0, 1.0, S)
        res = (R.Ast / S) / (0.5 * H) * 100.0

        Dim Str As String = "good"

        If res < pmin Then
            Str = "Not good smaller than pmin."
            MeetsMin = False
        ElseIf res > pmax Then
            Str = "Not good greater than pmax."
            MeetsMax = False
        End If

        MyXLR.Add_FractionOneByTwoExtended("p", subscr, "A", "s." + subscr, "", "0.5", "", "", "H", "", "", CStr(Math.Round(res, 4)), "% " + Str, Math.Round(R.Ast / S, MyI.RoundA + 3), 1.0, 1.0, 0.5, 1.0, Math.Round(H, MyI.RoundDX))
        Return res

    End Function
    ''' <summary>
    ''' Same check with waler bar area per unit length added to Ast/S before dividing by 0.5·H.
    ''' Example: 0.2 plus 0.1 over H 6 gives 10 percent.
    ''' </summary>
    Function PercentSteel_H(ByRef H As Double, ByRef R As Rebar, ByRef S As Double, ByRef MyXLR As MyXML_Result, ByRef subscr As String, pmin As Double, pmax As Double, ByRef MeetsMin As Boolean, ByRef MeetsMax As Boolean, ByRef AwalerBars As Double, ByRef MyI As ProjectInformation) As Double
        MeetsMax = True
        MeetsMin = True
        Dim A, res As Double
        A = R.Ast / S
        MyXLR.Add_TwoParameterFractionExtended("Reinforcement area " + R.Name + " A", "s." + subscr, R.Name, "", "", "space", subscr, "", CStr(Math.Round(A, MyI.RoundA + 2)), MyI.UnitD + "2/" + MyI.UnitD, Math.Round(R.Ast, MyI.RoundA), 1.0, 1.0, S)

        MyXLR.Add_SimpleEqual("Waler bar area A", "waler.bars", CStr(Math.Round(AwalerBars, MyI.RoundA)), MyI.UnitA + "/" + MyI.UnitD)

        MyXLR.Add_SimpleEqual("Total reinforcement area A", "s.+waler", CStr(Math.Round(R.Ast / S + AwalerBars, MyI.RoundDX)), MyI.UnitA + "/" + MyI.UnitD)


        res = ((R.Ast / S) + AwalerBars) / (0.5 * H) * 100.0

        Dim Str As String = "good"

        If res < pmin Then
            Str = "Not good smaller than pmin."
            MeetsMin = False
        ElseIf res > pmax Then
            Str = "Not good greater than pmax."
            MeetsMax = False
        End If

        MyXLR.Add_FractionOneByTwoExtended("p", subscr, "A", "s.+waler" + subscr, "", "0.5", "", "", "H", "", "", CStr(Math.Round(res, 4)), "% " + Str, Math.Round(R.Ast / S + AwalerBars, MyI.RoundDX), 1.0, 1.0, 0.5, 1.0, Math.Round(H, MyI.RoundDX))
        Return res

    End Function

    ''' <summary>
    ''' Rectangular lagging board described by thickness and material index. The module also uses it
    ''' as a scratch record for steel-plate and candidate-thickness capacity checks. Capacities use
    ''' a strip of width ConvLD, so they are per-unit-width values like the design forces.
    ''' </summary>
    Public Class TimberLagging
        Public Name As String
        Public Thick As Double
        Public TimberMat_Index As Integer
        ''' <summary>
        ''' Filled by SetProperties; the design routines in this module compute their own capacities
        ''' and do not read these.
        ''' </summary>
        Public Mcap, Vcap As Double
        ''' <summary>
        ''' Not set by the constructor; it stays 0 until CalcSxx's result is assigned.
        ''' </summary>
        Public Sxx As Double 'section modulus
        ''' <summary>
        ''' Copies all six fields into a new, independent instance, so changing the copy leaves the
        ''' original alone.
        ''' </summary>
        Public Function Clone() As TimberLagging
            Dim A As New TimberLagging("Lagging", 3.0, 0)
            A.Name = Name
            A.Thick = Thick
            A.TimberMat_Index = TimberMat_Index
            A.Mcap = Mcap
            A.Vcap = Vcap
            A.Sxx = Sxx
            Return A
        End Function
        Sub New(ByVal MyName As String, ByVal T As Double, ByVal MAT_Index As Integer)
            Name = MyName
            Thick = T
            TimberMat_Index = MAT_Index
            Mcap = 0.0
            Vcap = 0.0
        End Sub
        ''' <summary>
        ''' Writes an element GENNAME with ID "array", then a "number" element holding the upper
        ''' bound (-1 for Nothing), then one TimberLagging element per entry with its index as ID.
        ''' </summary>
        Shared Sub WriteXMLarray(ByRef wn As XmlWriter, ByRef T() As TimberLagging, ByRef GENNAME As String)

            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", "array")
            Dim N As Integer = -1
            If T IsNot Nothing Then N = T.GetUpperBound(0)
            wn.WriteElementString("number", CStr(N))
            If N < 0 Then
            Else
                For i = 0 To N
                    T(i).WriteToXML(wn, "TimberLagging", i)
                Next
            End If
            wn.WriteEndElement()

        End Sub
        ''' <summary>
        ''' CStr here and CDbl in ReadXML both use the current culture, so values read back with the
        ''' decimal separator they were written with only under the same culture.
        ''' </summary>
        Sub WriteToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String)

            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("Name", Name)
            wn.WriteElementString("Thick", CStr(Thick))
            wn.WriteElementString("TimberMat_Index", CStr(TimberMat_Index))
            wn.WriteElementString("Mcap", CStr(Mcap))
            wn.WriteElementString("Vcap", CStr(Vcap))
            wn.WriteElementString("Sxx", CStr(Sxx))
            wn.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Rebuilds the array written by WriteXMLarray. "number" must come before the records,
        ''' since it sizes T. Records fill slots in document order and their ID attributes are
        ''' ignored.
        ''' </summary>
        Shared Sub ReadXMLarray(ByRef wn As XmlNodeList, ByRef T() As TimberLagging)
            T = Nothing
            Dim count As Integer = -1
            For Each element As XmlNode In wn
                Select Case element.LocalName
                    Case "number"
                        Dim NN As Integer = CInt(element.InnerText)
                        If NN < 0 Then
                        Else
                            ReDim T(NN)
                        End If
                    Case "TimberLagging"

                        count += 1
                        T(count) = New TimberLagging(" ", 0.0, 0)
                        T(count).ReadXML(element.ChildNodes)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Unknown elements are ignored, and fields with no element keep their earlier values.
        ''' </summary>
        Sub ReadXML(ByRef wn As XmlNodeList)

            For Each element As XmlNode In wn
                Select Case element.LocalName
                    Case "Name"
                        Name = element.InnerText
                    Case "Thick"
                        Thick = CDbl(element.InnerText)
                    Case "TimberMat_Index"
                        TimberMat_Index = CInt(element.InnerText)
                    Case "Mcap"
                        Mcap = CDbl(element.InnerText)
                    Case "Vcap"
                        Vcap = CDbl(element.InnerText)
                    Case "Sxx"
                        Sxx = CDbl(element.InnerText)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Section modulus of a board strip of width ConvLD: ConvLD·t²/6. Example: ConvLD 12 and t
        ''' 3 give 12·9/6 = 18. It only returns the value; callers store it in Sxx.
        ''' </summary>
        Function CalcSxx(ByRef MyI As ProjectInformation) As Double
            Dim Ssxx As Double
            Ssxx = 1 / 6 * MyI.ConvLD * Thick ^ 2
            Return Ssxx
        End Function
        ''' <summary>
        ''' Reads the Sxx already stored on T, not on Me, so callers must set T.Sxx first. The
        ''' result is that Sxx times the stress and unit factors.
        ''' </summary>
        Function MomentCapacity(ByRef T As TimberLagging, ByRef Ft As Double, ByRef MyI As ProjectInformation) As Double
            Dim M As Double
            M = T.Sxx * Ft * MyI.ConvAE * MyI.ConvDX * MyI.ConvE
            Return M
        End Function
        ''' <summary>
        ''' Full rectangular area ConvLD·t times the given stress, scaled by ConvFY; there is no
        ''' shear shape factor.
        ''' </summary>
        Function ShearCap(ByRef T As TimberLagging, ByRef Fv As Double, ByRef MyI As ProjectInformation) As Double
            Dim V As Double
            V = MyI.ConvLD * T.Thick * Fv * MyI.ConvFY
            Return V
        End Function
        ''' <summary>
        ''' Order matters: Sxx is stored first because MomentCapacity reads it.
        ''' </summary>
        Sub SetProperties(ByRef MyI As ProjectInformation, ByRef MAT As StructuralMaterial)
            Sxx = CalcSxx(MyI)
            Mcap = MomentCapacity(Me, MAT.Ft(0), MyI)
            Vcap = ShearCap(Me, MAT.Fv, MyI)
        End Sub
        ''' <summary>
        ''' Thickness scales by the length factor Dx. The capacities are per unit length, so they
        ''' scale by M/L and F/L.
        ''' </summary>
        Sub ModifyUnits(ByRef U As UnitConversion, ByVal DoRound As Boolean)
            Thick *= U.Dx
            Mcap *= U.M / U.L
            Vcap *= U.F / U.L
            If DoRound Then
                Thick = Math.Round(Thick, U.rDx)
                Mcap = Math.Round(Mcap, U.rF)
                Vcap = Math.Round(Vcap, U.rF)

            End If
        End Sub
        ''' <summary>
        ''' One line: name, thickness and material index separated by DIVS, ending in CRLF. With
        ''' DIVS "," this gives "3 in timber lagging,3,0". The name must not contain DIVS, since
        ''' FromString splits at the first one.
        ''' </summary>
        Function ToString(ByVal DIVS As String) As String
            Dim S As String = Name + DIVS + CStr(Thick) + DIVS + CStr(TimberMat_Index) + vbCrLf
            Return S
        End Function
        ''' <summary>
        ''' Reads one ToString line from position n and leaves n at the start of the next line.
        ''' Advancing by field length plus 1 assumes DIVS is a single character, and the final +2
        ''' skips the CRLF.
        ''' </summary>
        Sub FromString(ByRef n As Integer, ByRef e As String, ByVal MyVER As Double, ByVal DIVS As String)
            Dim A As String
            Dim ne As Integer
            ne = e.IndexOf(DIVS, n)
            A = e.Substring(n, ne - n)
            Name = A
            n = n + A.Length + 1
            ne = e.IndexOf(DIVS, n)
            A = e.Substring(n, ne - n)
            Thick = CDbl(A)
            n = n + A.Length + 1

            ne = e.IndexOf(vbCrLf, n)
            A = e.Substring(n, ne - n)
            TimberMat_Index = CInt(A)
            n = n + A.Length + 2
        End Sub
        ''' <summary>
        ''' Same parsing as the other FromString, but it fills T instead of this instance.
        ''' </summary>
        Sub FromString(ByRef n As Integer, ByRef e As String, ByVal MyVER As Double, ByVal DIVS As String, ByRef T As TimberLagging)
            Dim A As String
            Dim ne As Integer
            ne = e.IndexOf(DIVS, n)
            A = e.Substring(n, ne - n)
            T.Name = A
            n = n + A.Length + 1
            ne = e.IndexOf(DIVS, n)
            A = e.Substring(n, ne - n)
            T.Thick = CDbl(A)
            n = n + A.Length + 1

            ne = e.IndexOf(vbCrLf, n)
            A = e.Substring(n, ne - n)
            T.TimberMat_Index = CInt(A)
            n = n + A.Length + 2
        End Sub
        ''' <summary>
        ''' Applies the thickness from OptimizeLaggingThickness to this section. After confirmation,
        ''' or straight away when askToReplace is False, it sets Thick, recalculates Sxx and renames
        ''' the section after the new thickness. If no candidate fits, it only warns when
        ''' askToReplace is set.
        ''' </summary>
        Sub OptimizeThickness(ByRef MyW As Wall, ByRef MyI As ProjectInformation, ByRef askToReplace As Boolean, ByRef Wres As WallResults, ByRef Timber() As StructuralMaterial, ByRef TimberLaggingSections() As TimberLagging)
            Dim ValFound As Boolean
            Dim TimberT As Double = OptimizeLaggingThickness(MyW, MyI, ValFound, Wres, Timber, TimberLaggingSections)
            Dim ReplaceLag As Boolean
            If ValFound Then
                If askToReplace Then
                    Dim sQ As String = "The recommended optimized lagging thickness is " + CStr(Math.Round(TimberT, MyI.RoundDX)) + MyI.UnitD + vbCrLf
                    sQ += "Would you like to use this thickness?"
                    If MsgBox(sQ, MsgBoxStyle.YesNo, MyProgName + ":  Timber lagging thickness") = MsgBoxResult.Yes Then ReplaceLag = True
                Else
                    ReplaceLag = True
                End If

                If ReplaceLag Then
                    Thick = TimberT
                    Sxx = CalcSxx(MyI)
                    Name = CType(TimberT, String) + MyI.UnitD + " timber lagging"
                End If
            Else
                If askToReplace Then
                    Dim SM As String = "Optimal timber lagging thickness not found. Please manually change lagging."
                    MsgBox(SM, MsgBoxStyle.OkOnly, MyProgName + ":  Warning")
                End If
            End If
        End Sub
        ''' <summary>
        ''' Returns the thinnest timber thickness from a fixed ascending list whose 0.85-factored
        ''' capacities cover the largest stage moment and the shear at that stage; if none fits,
        ''' returns the current Thick. The material comes from the section MyW points to, not from
        ''' this instance. ValFound is only ever set True.
        ''' </summary>
        Function OptimizeLaggingThickness(ByRef MyW As Wall, ByRef MyI As ProjectInformation, ByRef ValFound As Boolean, ByRef Wres As WallResults, ByRef Timber() As StructuralMaterial, ByRef TimberLaggingSections() As TimberLagging) As Double
            Dim OG_T As Double = Thick  'in m
            Dim AvailableT_M() As Double = {2.0, 3.0, 4.0, 5.0}

            ' 1) Find max loads
            Dim MaxM As Double = 0
            Dim MaxV As Double = 0
            For i = 0 To Wres.RES.LagM.GetUpperBound(0)
                If Wres.RES.LagM(i) > MaxM Then
                    MaxM = Wres.RES.LagM(i)
                    MaxV = Wres.RES.LagV(i)
                End If
            Next

            ' 2) find next smallest 

            'convert units
            If MyI.UnitSystem > 1 Then  'in ft or in

                ' Unit systems above 1 convert the candidate list with the factor between systems
                ' 0 and the current one, rounded to its rD digits.
                Dim MyU As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
                For i = 0 To AvailableT_M.GetUpperBound(0)
                    AvailableT_M(i) *= MyU.D
                    AvailableT_M(i) = Math.Round(AvailableT_M(i), MyU.rD)
                Next
            End If
            ' find smallest T is first to satisfy max M and V
            Dim MC, VC, FT, Sxx As Double
            Dim mytimbertrec As TimberLagging

            mytimbertrec = New TimberLagging(" ", 2.0, 0)

            For i = 0 To AvailableT_M.GetUpperBound(0)
                FT = Timber(TimberLaggingSections(MyW.LagIndex_Timber).TimberMat_Index).Ft(0)
                mytimbertrec.Thick = AvailableT_M(i)
                Sxx = mytimbertrec.CalcSxx(MyI)
                mytimbertrec.Sxx = Sxx
                MC = TimberLaggingSections(MyW.LagIndex_Timber).MomentCapacity(mytimbertrec, FT, MyI)
                MC = 0.85 * MC 'apply repetitive factor
                ' Shear capacity here is computed with the same Ft(0) stress used for moment.
                VC = TimberLaggingSections(MyW.LagIndex_Timber).ShearCap(mytimbertrec, FT, MyI)
                VC = 0.85 * VC
                If MC >= MaxM And VC >= MaxV Then
                    ValFound = True
                    OG_T = AvailableT_M(i)
                    Exit For
                End If
            Next

            Return OG_T

        End Function
        ''' <summary>
        ''' Same as the wall-based OptimizeThickness, but its search uses this section's own
        ''' material.
        ''' </summary>
        Sub OptimizeThickness(ByRef MyI As ProjectInformation, ByRef askToReplace As Boolean, ByRef Wres As WallResults, ByRef Timber() As StructuralMaterial)
            Dim ValFound As Boolean
            Dim TimberT As Double = OptimizeLaggingThickness(MyI, ValFound, Wres, Timber)
            Dim ReplaceLag As Boolean
            If ValFound Then
                If askToReplace Then
                    Dim sQ As String = "The recommended optimized lagging thickness is " + CStr(Math.Round(TimberT, MyI.RoundDX)) + MyI.UnitD + vbCrLf
                    sQ += "Would you like to use this thickness?"
                    If MsgBox(sQ, MsgBoxStyle.YesNo, MyProgName + ":  Timber lagging thickness") = MsgBoxResult.Yes Then ReplaceLag = True
                Else
                    ReplaceLag = True
                End If

                If ReplaceLag Then
                    Thick = TimberT
                    Sxx = CalcSxx(MyI)
                    Name = CType(TimberT, String) + MyI.UnitD + " timber lagging"
                End If
            Else
                If askToReplace Then
                    Dim SM As String = "Optimal timber lagging thickness not found. Please manually change lagging."
                    MsgBox(SM, MsgBoxStyle.OkOnly, MyProgName + ":  Warning")
                End If
            End If
        End Sub
        ''' <summary>
        ''' Same search as the wall-based overload, but FT comes from this instance's
        ''' TimberMat_Index, and the capacities are computed through this instance.
        ''' </summary>
        Function OptimizeLaggingThickness(ByRef MyI As ProjectInformation, ByRef ValFound As Boolean, ByRef Wres As WallResults, ByRef Timber() As StructuralMaterial) As Double
            Dim OG_T As Double = Thick  'in m
            Dim AvailableT_M() As Double = {2.0, 3.0, 4.0, 5.0}

            ' 1) Find max loads
            Dim MaxM As Double = 0
            Dim MaxV As Double = 0
            For i = 0 To Wres.RES.LagM.GetUpperBound(0)
                If Wres.RES.LagM(i) > MaxM Then
                    MaxM = Wres.RES.LagM(i)
                    MaxV = Wres.RES.LagV(i)
                End If
            Next

            ' 2) find next smallest 

            'convert units
            If MyI.UnitSystem > 1 Then  'in ft or in

                Dim MyU As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
                For i = 0 To AvailableT_M.GetUpperBound(0)
                    AvailableT_M(i) *= MyU.D
                    AvailableT_M(i) = Math.Round(AvailableT_M(i), MyU.rD)
                Next
            End If
            ' find smallest T is first to satisfy max M and V
            Dim MC, VC, FT, Sxx As Double
            Dim mytimbertrec As TimberLagging

            mytimbertrec = New TimberLagging(" ", 2.0, 0)

            For i = 0 To AvailableT_M.GetUpperBound(0)
                FT = Timber(TimberMat_Index).Ft(0)
                mytimbertrec.Thick = AvailableT_M(i)
                Sxx = mytimbertrec.CalcSxx(MyI)
                mytimbertrec.Sxx = Sxx
                MC = MomentCapacity(mytimbertrec, FT, MyI)
                MC = 0.85 * MC 'apply repetitive factor
                VC = ShearCap(mytimbertrec, FT, MyI)
                VC = 0.85 * VC
                If MC >= MaxM And VC >= MaxV Then
                    ValFound = True
                    OG_T = AvailableT_M(i)
                    Exit For
                End If
            Next

            Return OG_T

        End Function

    End Class
    ''' <summary>
    ''' Concrete slab lagging: a ConcreteSection plus an arch angle in degrees. The design code
    ''' turns the angle into radians to split the end reaction into shear and axial force.
    ''' </summary>
    Public Class ConcreteLagging
        Public MySlab As ConcreteSection
        Public ArchAngle As Double   'arch angle in degrees
        ''' <summary>
        ''' Same array layout as TimberLagging.WriteXMLarray, except Nothing entries are skipped;
        ''' "number" still gives the full upper bound. When reading, records fill slots in document
        ''' order.
        ''' </summary>
        Shared Sub WriteXMLarray(ByRef wn As XmlWriter, ByRef T() As ConcreteLagging, ByRef GENNAME As String)

            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", "array")
            Dim N As Integer = -1
            If T IsNot Nothing Then N = T.GetUpperBound(0)
            wn.WriteElementString("number", CStr(N))
            If N < 0 Then
            Else
                For i = 0 To N
                    If T(i) Is Nothing Then Continue For
                    T(i).WriteToXML(wn, "ConcreteLagging", i)

                Next
            End If
            wn.WriteEndElement()

        End Sub
        ''' <summary>
        ''' The slab is only written when present.
        ''' </summary>
        Sub WriteToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String)

            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("ArchAngle", CStr(ArchAngle))
            If MySlab IsNot Nothing Then
                MySlab.WriteConcreteSectionToXML(wn, "0", "MySlab")
            End If
            wn.WriteEndElement()

        End Sub
        Shared Sub ReadXMLarray(ByRef wn As XmlNodeList, ByRef T() As ConcreteLagging)
            T = Nothing
            Dim count As Integer = -1
            For Each element As XmlNode In wn
                Select Case element.LocalName
                    Case "number"
                        Dim NN As Integer = CInt(element.InnerText)
                        If NN < 0 Then
                        Else
                            ReDim T(NN)
                        End If
                    Case "ConcreteLagging"

                        count += 1
                        T(count) = New ConcreteLagging(" ")
                        T(count).ReadXML(element.ChildNodes)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' MySlab must already exist: ReadXMLarray creates the object with the constructor before
        ''' calling this.
        ''' </summary>
        Sub ReadXML(ByRef wn As XmlNodeList)

            For Each element As XmlNode In wn
                Select Case element.LocalName
                    Case "ArchAngle"
                        ArchAngle = CDbl(element.InnerText)
                    Case "MySlab"
                        MySlab.ReadConcreteSectionXML(element, 20.0)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Creates an empty single-layer slab of type 0 with no top or bottom layers counted, named
        ''' MyName.
        ''' </summary>
        Sub New(ByVal MyName As String)
            MySlab = New ConcreteSection(0)
            MySlab = New ConcreteSection(0)
            MySlab.Name = MyName
            Call SlabResetReinforcementLayers(MySlab, 0, 0)
            MySlab.Type = 0
            MySlab.UseMultipleLayers = False
            MySlab.nLbot = 0
            MySlab.nLtop = 0
        End Sub
        ''' <summary>
        ''' Works only on C1 and C2, not on this instance. A Nothing C2 is created, and since it is
        ''' ByRef the caller receives the new object. C2 always gets a fresh slab before C1's slab
        ''' is copied into it.
        ''' </summary>
        Sub Copy(ByRef C1 As ConcreteLagging, ByRef C2 As ConcreteLagging)
            If C2 Is Nothing Then C2 = New ConcreteLagging("temp")
            C2.MySlab = New ConcreteSection(0)
            C1.MySlab.Copy(C2.MySlab)
            C2.ArchAngle = C1.ArchAngle
        End Sub
        Sub ModifyUnits(ByRef U As UnitConversion, ByVal DoRound As Boolean)
            MySlab.ModifyUnits(U, DoRound)
        End Sub

        ''' <summary>
        ''' Slab text from SlabToString, then ArchAngle on its own CRLF-ended line, which is the
        ''' layout FromString reads back.
        ''' </summary>
        Function ToString(ByVal DIVS As String, ByRef MyVER As Double) As String
            Dim S As String
            SlabToString(S, MySlab, DIVS, MyVER)
            S += ArchAngle & vbCrLf
            Return S
        End Function
        ''' <summary>
        ''' StringToSlab returns the position after the slab text; the arch angle line is read from
        ''' there.
        ''' </summary>
        Sub FromString(ByRef n As Integer, ByRef e As String, ByVal MyVER As Double, ByVal DIVS As String, ByRef MyI As ProjectInformation)
            Dim A As String
            Dim ne As Integer

            n = StringToSlab(e, n, MySlab, DIVS, MyVER, MyI)
            ne = e.IndexOf(vbCrLf, n)
            A = e.Substring(n, ne - n)
            ArchAngle = CDbl(A)
            n = n + A.Length + 2
        End Sub
        ''' <summary>
        ''' Same parsing as the other FromString, but it fills C instead of this instance.
        ''' </summary>
        Sub FromString(ByRef n As Integer, ByRef e As String, ByVal MyVER As Double, ByVal DIVS As String, ByRef C As ConcreteLagging, ByRef MyI As ProjectInformation)
            Dim A As String
            Dim ne As Integer

            n = StringToSlab(e, n, C.MySlab, DIVS, MyVER, MyI)
            ne = e.IndexOf(vbCrLf, n)
            A = e.Substring(n, ne - n)
            C.ArchAngle = CDbl(A)
            n = n + A.Length + 2
        End Sub
    End Class
    ''' <summary>
    ''' Lagging pressure and bending settings for a wall. The constants are the PressureType and
    ''' BendingType codes tested in the pressure and moment Select Cases.
    ''' </summary>
    Public Class LaggingAnalysisSettings
        Public Const PressureMethod_California As Integer = 0
        Public Const PressureMethod_Full As Integer = 1
        Public Const PressureMethod_User As Integer = 2
        Public PressureType As Integer
        Public Const BendingMethod_SimpleSpan As Integer = 0
        Public Const BendingMethod_50PercentAtCenter As Integer = 1
        Public Const BendingMethod_User As Integer = 2
        Public BendingType As Integer
        ''' <summary>
        ''' BendingFactor and ShearFactor only apply when BendingType is 2. PressureFactor and
        ''' MaxPressure only apply when PressureType is 2.
        ''' </summary>
        Public BendingFactor, ShearFactor, PressureFactor, MaxPressure As Double
        Sub New()
            PressureType = LaggingAnalysisSettings.PressureMethod_California
            BendingType = LaggingAnalysisSettings.BendingMethod_SimpleSpan
            BendingFactor = 0.125
            ShearFactor = 1.0 / 2.0
            PressureFactor = 3.0 / 5.0 ' 0.6
            MaxPressure = 2.0 / 5.0 '0.4  '400psf
        End Sub
        ''' <summary>
        ''' One line of six values separated by D, in field order, ending in CRLF. FromString reads
        ''' them back in the same order.
        ''' </summary>
        Overloads Function ToString(ByVal D As String) As String
            Dim S As String = Nothing
            S += CStr(PressureType) + D + CStr(BendingType) + D + CStr(BendingFactor) + D + CStr(ShearFactor) + D + CStr(PressureFactor) + D + CStr(MaxPressure) & vbCrLf
            Return S
        End Function
        ''' <summary>
        ''' Each read advances n past its separator. The last value is read up to the CRLF, so the
        ''' line must end with one.
        ''' </summary>
        Sub FromString(ByRef e As String, ByRef D As String, ByRef n As Integer, ByRef MyVER As Double)
            PressureType = CInt(GetTextToCharNew(e, n, D))
            BendingType = CInt(GetTextToCharNew(e, n, D))
            BendingFactor = CDbl(GetTextToCharNew(e, n, D))
            ShearFactor = CDbl(GetTextToCharNew(e, n, D))
            PressureFactor = CDbl(GetTextToCharNew(e, n, D))
            MaxPressure = CDbl(GetTextToCharNew(e, n, vbCrLf))

        End Sub
        ''' <summary>
        ''' L2 is replaced by a new object, not filled in place, so other references to the old L2
        ''' do not see the copy.
        ''' </summary>
        Sub CopyTo(ByRef L2 As LaggingAnalysisSettings)
            L2 = New LaggingAnalysisSettings
            L2.PressureType = PressureType
            L2.BendingType = BendingType
            L2.BendingFactor = BendingFactor
            L2.ShearFactor = ShearFactor
            L2.MaxPressure = MaxPressure
            L2.PressureFactor = PressureFactor
        End Sub
        ''' <summary>
        ''' The element order differs from ToString, which does not matter since ReadXML matches by
        ''' element name.
        ''' </summary>
        Sub WriteToXML(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("PressureType", CStr(PressureType))
            w.WriteElementString("BendingType", CStr(BendingType))
            w.WriteElementString("BendingFactor", CStr(BendingFactor))
            w.WriteElementString("ShearFactor", CStr(ShearFactor))
            w.WriteElementString("MaxPressure", CStr(MaxPressure))
            w.WriteElementString("PressureFactor", CStr(PressureFactor))
            w.WriteEndElement()
        End Sub
        Sub ReadXML(ByRef wn As XmlNode)
            For Each element As XmlNode In wn.ChildNodes
                Select Case element.LocalName
                    Case "PressureType"
                        PressureType = CInt(element.InnerText)
                    Case "BendingType"
                        BendingType = CInt(element.InnerText)
                    Case "BendingFactor"
                        BendingFactor = CDbl(element.InnerText)
                    Case "ShearFactor"
                        ShearFactor = CDbl(element.InnerText)
                    Case "MaxPressure"
                        MaxPressure = CDbl(element.InnerText)
                    Case "PressureFactor"
                        PressureFactor = CDbl(element.InnerText)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Only MaxPressure has units; the other factors are ratios and stay as they are.
        ''' </summary>
        Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            MaxPressure *= U.S
            If DoRound Then MaxPressure = Math.Round(MaxPressure, U.rS)
        End Sub
    End Class
End Module
End Namespace
