' Builds string grids for report tables from design-section data: a wall shear-reinforcement
' summary, the surface settlement points of a stage, FEM displacement and stress contour tables,
' and per-section listings of soil-code and wall structural-factor settings. Each routine fills a
' ByRef two-dimensional array S indexed as S(column, row). The wall and settlement routines size
' it once with ReDim before writing. The two code-table routines instead grow it one row at a time
' with ReDim Preserve, and fill four parallel index arrays so a caller can map each table row back
' to a design section, stage and code. When LangNumber is 1 the labels are written in Italian,
' otherwise in English.
Imports Elegant.Ui
Imports System.Math
Imports MathNet.Numerics.Distributions.LogNormal
Imports netDxf.Tables
Imports Clipper2Lib
Imports ZedGraph
Imports DeepEx2014.MOD_DesignSectionClass.DesignSection
Imports netDxf
Imports System.Drawing
Imports System.Windows.Forms
Imports TopoMarkMapProjections.mod_Projections
Imports System.Windows.Forms.VisualStyles
Imports System.Runtime.Remoting.Contexts
Imports System.Reflection.Emit
Imports GMap.NET.MapProviders
Imports DevExpress.Data.Diagram.Elements.Native
Imports DeepEx2014.MOD_Walls.Wall
Imports DeepEx2014.MOD_WallResults.WallResults
Imports OpenTK.Graphics

Namespace DEEPEX2014
Partial Module MOD_DesignSections

#Region "Tables"


    ''' <summary>
    ''' Column 0 holds row labels, column 1 the base wall, and columns 2 onward hold one wall
    ''' element each, taken in the order listed in iWEL. Both the reinforced and unreinforced
    ''' branches use the same rows 0 to 10, so element columns line up with the labels: 0 note, 1
    ''' examined, 2 spacing check, 3 provided spacing, 4 max spacing, 5 min spacing, 6 min area, 7
    ''' provided area, 8 area check, 9 size check, 10 provided/min size. S is re-dimensioned here,
    ''' so earlier contents are discarded.
    ''' </summary>
    Public Sub GenerateWallReinforcementSummaryTable(ByRef MyW As MOD_Walls.Wall, ByRef S(,) As String, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef OptionIncludeWallElementsB As Boolean, Windex As Integer, ByRef WEL As List(Of MOD_WallElements.WallElement), ByRef iWEL() As Integer, ByRef MyWres As MOD_WallResults.WallResults, ByRef MyWinst As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim useR_Concr As Boolean
        Dim RConcrFlag As Boolean
        Dim RConcrValue As Double
        Dim ShearReinf, MinSize, MinArea, MeetsSpacing, MaxSpace, MinSpace As String
        Dim iStF As Integer = -1
        Dim iR As Integer
        Dim NumElements As Integer = -1
        Dim NumRw As Integer
        Dim NumCol As Integer
        ' The returned flag alone decides which branch fills the base wall column; RConcrFlag and
        ' RConcrValue come back from the call but are not read again in this routine.
        useR_Concr = MOD_Walls.WallUsesRConcrete(MyW, RConcrFlag, RConcrValue, MyI)
        'Find max interfaces in Wall Elements
        If OptionIncludeWallElementsB And WEL.Count > 0 Then
            ' If gathering the element indices throws, NumElements is reset to -1, so the table
            ' falls back to the base wall columns only instead of failing.
            Try
                iStF = WEL.Count - 1
                ' Fills iWEL with indices into WEL of the elements to show; NumElements becomes
                ' its upper bound, so the element count is NumElements + 1.
                WEL(0).ReturnWallElementArraysWithShearR(WEL, Windex, iWEL)
                NumElements = iWEL.GetUpperBound(0)
            Catch ex As Exception
                NumElements = -1
            End Try
        End If

        NumRw = 1
        ' NumCol is an upper bound: 1 covers columns 0 and 1, plus one per element. Example: 3
        ' elements give NumElements = 2 and NumCol = 4, so the columns are 0..4, with the elements
        ' at 2, 3 and 4.
        NumCol = CInt(1 + (NumElements + 1))

        If Not useR_Concr Then
            If NumElements >= 0 Then
                ' Without elements the array is only S(NumCol, 1), so just the note in row 0 is
                ' written and row 1 is left unset.
                NumRw = 10
            End If
            ReDim S(NumCol, NumRw)
            S(0, 0) = "Note: "
            If LangNumber = 1 Then
                S(1, 0) = "Armatura a taglio non presente."
            Else
                S(1, 0) = "Wall does not use steel reinforcement. Section does not apply."
            End If
            ' With elements, column 0 still needs all the labels so the element columns can fill
            ' rows 1 to 10. Because the base wall has no steel, its own column shows N/A.
            If NumElements >= 0 Then
                iR = 0
                S(0, 0) = "Note: "
                iR += 1
                If LangNumber = 1 Then
                    S(0, iR) = "Armatura a taglio esaminata"
                Else
                    S(0, iR) = "Shear reinforcement examined"
                End If
                iR += 1
                If LangNumber = 1 Then
                    S(0, iR) = "Controllato interasse staffe"
                Else
                    S(0, iR) = "Shear Reinforcement Spacing Check"
                End If

                iR += 1
                If LangNumber = 1 Then
                    S(0, iR) = "Interasse staffe previsto (" & MyI.UnitD & ")"
                Else
                    S(0, iR) = "Provided shear reinforcement spacing (" & MyI.UnitD & ")"
                End If

                iR += 1
                If LangNumber = 1 Then
                    S(0, iR) = "Interasse massimo staffe da normativa (" & MyI.UnitD & ")"
                Else
                    S(0, iR) = "Max. shear reinforcement spacing (code) (" & MyI.UnitD & ")"
                End If
                iR += 1
                If LangNumber = 1 Then
                    S(0, iR) = "Interasse minimo staffe da normativa (" & MyI.UnitD & ")"
                Else
                    S(0, iR) = "Min. shear reinforcement spacing (code) (" & MyI.UnitD & ")"
                End If
                iR += 1
                If LangNumber = 1 Then
                    S(0, iR) = "Area armatura a taglio minima da normativa (" & MyI.UnitA & "/" & MyI.UnitL & ")"
                Else
                    S(0, iR) = "Min code shear Reinforcement area (" & MyI.UnitA & "/" & MyI.UnitL & ")"
                End If
                iR += 1
                If LangNumber = 1 Then
                    S(0, iR) = "Area armatura a taglio prevista (" & MyI.UnitA & "/" & MyI.UnitL & ")"
                Else
                    S(0, iR) = "Provided shear Reinforcement area (" & MyI.UnitA & "/" & MyI.UnitL & ")"
                End If

                iR += 1
                If LangNumber = 1 Then
                    S(0, iR) = "Diametro minimo staffe controllato."
                Else
                    S(0, iR) = "Min shear reinforcement check."
                End If
                iR += 1
                If LangNumber = 1 Then
                    S(0, iR) = "Diametro soddisfa requisiti minimi da normativa"
                Else
                    S(0, iR) = "Meets Min. Shear Reinforcement Size"
                End If
                iR += 1
                If LangNumber = 1 Then
                    S(0, iR) = "Diametro minimo staffe previsto (" & MyI.UnitD & ")"
                Else
                    S(0, iR) = "Provided/Min. Shear Reinforcement Size (" & MyI.UnitD & ")"
                End If

                ' Marks every row of the base wall column as N/A, including row 0, which held the
                ' note.
                For iR = 0 To 10
                    S(1, iR) = "N/A"
                Next
                ' Row 0 of column 1 is then overwritten again with the base wall's name, so it
                ' works as a column heading next to the element columns.
                If LangNumber = 1 Then
                    S(1, 0) = "Paratia " & MyWinst.Name
                Else
                    S(1, 0) = "Base wall " & MyWinst.Name
                End If
            End If
        End If
        If useR_Concr Then
            ' The row count is fixed at eleven whatever the element count; NumCol still reserves
            ' the element columns.
            ReDim S(NumCol, 10)
            iR = 0
            S(0, 0) = "Note: "
            If LangNumber = 1 Then
                S(1, 0) = "Armatura presente nella paratia"
            Else
                S(1, 0) = "Wall uses reinforced concrete"
            End If
            iR += 1
            If LangNumber = 1 Then
                S(0, iR) = "Controllo armatura a taglio"
            Else
                S(0, iR) = "Shear reinforcement examined"
            End If
            ' When the results report that shear reinforcement was not checked, every spacing row
            ' below shows "not applicable" text instead of numbers.
            If MyWres.RES.Shear_ReinforcementIsChecked Then
                If LangNumber = 1 Then
                    ShearReinf = "Controllo eseguito."
                Else
                    ShearReinf = "Examined."
                End If
            Else
                If LangNumber = 1 Then
                    ShearReinf = "Controllo non eseguito."
                Else
                    ShearReinf = "Not applicable/Not examined."
                End If
            End If
            S(1, iR) = ShearReinf
            If MyWres.RES.Shear_ReinforcementIsChecked Then
                If MyWres.RES.Shear_MeetsSpacing Then
                    If LangNumber = 1 Then
                        ShearReinf = "OK: requisiti minimi soddisfatti"
                    Else
                        ShearReinf = "OK: Code req. satisfied"
                    End If
                Else
                    If LangNumber = 1 Then
                        ShearReinf = "Attenzione: requisiti minimi non soddisfatti"
                    Else
                        ShearReinf = "Warning: Code req. not satisfied"
                    End If
                End If
                ' The provided spacing comes from the first diaphragm's Sv, not from the results
                ' object. All three spacings are rounded to 3 decimals, e.g. 0.14999 becomes
                ' "0.15".
                MeetsSpacing = CStr(Round(MyW.Diaphragm(0).Sv, 3))
                MaxSpace = CStr(Round(MyWres.RES.Shear_MaxSpaceV, 3))
                MinSpace = CStr(Round(MyWres.RES.Shear_MinSpaceV, 3))
            Else
                If LangNumber = 1 Then
                    ShearReinf = "Non applicabile"
                    MeetsSpacing = "Non applicabile"
                    MaxSpace = "Non applicabile"
                    MinSpace = "Non applicabile"
                Else
                    ShearReinf = "Not applicable"
                    MeetsSpacing = "Not applicable"
                    MaxSpace = "Not applicable"
                    MinSpace = "Not applicable"
                End If
            End If
            iR += 1
            If LangNumber = 1 Then
                S(0, iR) = "Controllo passo staffe"
            Else
                S(0, iR) = "Shear Reinforcement Spacing Check"
            End If
            S(1, iR) = ShearReinf
            iR += 1
            If LangNumber = 1 Then
                S(0, iR) = "Passo staffe (" & MyI.UnitD & ")"
            Else
                S(0, iR) = "Provided shear reinforcement spacing (" & MyI.UnitD & ")"
            End If
            S(1, iR) = MeetsSpacing
            iR += 1
            If LangNumber = 1 Then
                S(0, iR) = "Passo staffe massimo, da normativa (" & MyI.UnitD & ")"
            Else
                S(0, iR) = "Max. shear reinforcement spacing (code) (" & MyI.UnitD & ")"
            End If
            S(1, iR) = MaxSpace
            iR += 1
            If LangNumber = 1 Then
                S(0, iR) = "Passo staffe minimo, da normativa (" & MyI.UnitD & ")"
            Else
                S(0, iR) = "Min. shear reinforcement spacing (code) (" & MyI.UnitD & ")"
            End If
            S(1, iR) = MinSpace
            iR += 1
            If LangNumber = 1 Then
                S(0, iR) = "Area staffe minima, da normativa (" & MyI.UnitA & "/" & MyI.UnitL & ")"
            Else
                S(0, iR) = "Min code shear Reinforcement area (" & MyI.UnitA & "/" & MyI.UnitL & ")"
            End If
            ' A negative code minimum is the marker that no minimum area applies, and text
            ' replaces the number. Otherwise the value is rounded to 5 decimals.
            If MyWres.RES.Shear_MinShearAreaCode >= 0 Then
                MinArea = CStr(Round(MyWres.RES.Shear_MinShearAreaCode, 5))
            Else
                If LangNumber = 1 Then
                    MinArea = "Armatura minima a taglio N/A"
                Else
                    MinArea = "Min Shear Reinf. N/A"
                End If
            End If
            S(1, iR) = MinArea
            iR += 1
            If LangNumber = 1 Then
                S(0, iR) = "Area staffe (" & MyI.UnitA & "/" & MyI.UnitL & ")"
            Else
                S(0, iR) = "Provided shear Reinforcement area (" & MyI.UnitA & "/" & MyI.UnitL & ")"
            End If
            ' MinArea is reused here for the provided area, and a negative value again shows as
            ' N/A.
            If MyWres.RES.Shear_ShearAreaProvided >= 0 Then
                MinArea = CStr(Round(MyWres.RES.Shear_ShearAreaProvided, 5))
            Else
                MinArea = "N/A"
            End If
            S(1, iR) = MinArea
            iR += 1
            ' The verdict in row 8 tests the same negative-minimum marker as row 6 first, and only
            ' then reads Shear_MeetsMinArea.
            If MyWres.RES.Shear_MinShearAreaCode >= 0 Then
                If MyWres.RES.Shear_MeetsMinArea Then
                    If LangNumber = 1 Then
                        MinArea = "OK: requisiti minimi normativi soddisfatti"
                    Else
                        MinArea = "OK: Min code shear reinf. met"
                    End If
                Else
                    If LangNumber = 1 Then
                        MinArea = "Attenzione: requisiti minimi normativi non soddisfatti"
                    Else
                        MinArea = "Warning: Min code shear rein. req. not met"
                    End If
                End If
            Else
                ' The English text is the default and is replaced for Italian.
                MinArea = "Min Shear Reinforcement N/A"
                If LangNumber = 1 Then
                    MinArea = "Armatura minima a taglio N/A"
                End If
            End If
            If LangNumber = 1 Then
                S(0, iR) = "Controlla area min. staffe."
            Else
                S(0, iR) = "Min shear reinforcement check."
            End If
            S(1, iR) = MinArea
            ' MinSpace is reused for the size verdict, which is safe because its spacing value is
            ' already stored in row 5. A negative Shear_MinSize means no size check applies.
            If MyWres.RES.Shear_MinSize >= 0 Then
                If MyWres.RES.Shear_MeetsMinSize Then
                    If LangNumber = 1 Then
                        MinSpace = "OK: requisiti minimi normativi soddisfatti"
                    Else
                        MinSpace = "OK: Meets min size req."
                    End If
                Else
                    If LangNumber = 1 Then
                        MinSpace = "Attenzione: requisiti minimi normativi non soddisfatti"
                    Else
                        MinSpace = "Warning: Does not meet min size"
                    End If
                End If
                ' Shows the provided bar diameter of the first diaphragm against the code minimum,
                ' e.g. 0.016 and 0.012 give "0.016/ 0.012".
                MinSize = CStr(Round(MyW.Diaphragm(0).Rv.D, 5)) & "/ " & (CStr(Round(MyWres.RES.Shear_MinSize, 5)))
            Else
                If LangNumber = 1 Then
                    MinSpace = "Controllo non richieso o N/A"
                    MinSize = "Controllo non richieso o N/A"
                Else
                    MinSpace = "Check not required or N/A"
                    MinSize = "Check not required or N/A"
                End If
            End If
            iR += 1
            If LangNumber = 1 Then
                S(0, iR) = "Controllo diametro min. staffe"
            Else
                S(0, iR) = "Meets Min. Shear Reinforcement Size"
            End If
            S(1, iR) = MinSpace
            iR += 1
            If LangNumber = 1 Then
                S(0, iR) = "Diametro/Diametro min. da normativa (" & MyI.UnitD & ")"
            Else
                S(0, iR) = "Provided/Min. shear Reinf. Size (" & MyI.UnitD & ")"
            End If
            S(1, iR) = MinSize
        End If
        ' Runs after either branch. Element iR goes to column 2 + iR and fills its own rows
        ' through PassShearReinforcementToTable, which is called on WEL(0) as the instance while
        ' the element itself is passed as WEL(iW).
        If NumElements >= 0 Then
            Dim iStW, iW As Integer
            For iR = 0 To NumElements
                iStW = 2 + iR
                iW = iWEL(iR)
                'Populate the Wall Element Table
                WEL(0).PassShearReinforcementToTable(S, WEL(iW), iStW, P3.WallSections, iW)
            Next
        End If

    End Sub


    ''' <summary>
    ''' Builds stage MyN's settlement table with the columns point number, X, elevation and dz. If
    ''' the stage's settlement was not calculated, S is returned as passed in. SETTL_dv is read at
    ''' the same indices as SETTL_xy.
    ''' </summary>
    Public Sub GenerateSurfaceSettlementTables(ByRef ST As List(Of MOD_StageClass.Stage), ByRef MyN As Integer, ByRef S(,) As String, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef OptIncludeHeaders As Boolean)
        Dim [iN], NN As Integer
        Dim ij As Integer = 0
        If ST(MyN).SETTL_Calculated Then
            NN = ST(MyN).SETTL_xy.GetUpperBound(0)
            ' The header line takes row 0, and ij = 1 shifts every data row down by one.
            If OptIncludeHeaders Then
                ReDim S(3, NN + 1)
                S(0, 0) = "Pt"
                S(1, 0) = "X (" & DS.ProjectInfo.UnitL & ")"
                S(2, 0) = "EL. (" & DS.ProjectInfo.UnitL & ")"
                S(3, 0) = "dz (" & DS.ProjectInfo.UnitD & ")"
                ij = 1
            Else
                ReDim S(3, NN)
            End If

            For [iN] = 0 To NN
                Dim iRow As Integer = [iN] + ij
                ' The point number equals the row number, so numbering starts at 1 with headers
                ' and at 0 without. Example: NN = 4 with headers gives rows 1 to 5, numbered 1 to
                ' 5.
                S(0, iRow) = CStr(iRow)
                S(1, iRow) = CStr(Round(ST(MyN).SETTL_xy([iN]).X, 3))
                S(2, iRow) = CStr(Round(ST(MyN).SETTL_xy([iN]).Y, 3))
                ' Coordinates are rounded to 3 decimals, while dz uses the project's RoundDX
                ' setting.
                S(3, iRow) = CStr(Round(ST(MyN).SETTL_dv([iN]), DS.ProjectInfo.RoundDX))
            Next
        End If
    End Sub

    ''' <summary>
    ''' The FEM interactor fills S with displacement contour results read from design section
    ''' DSindex's results folder, for stage MyN.
    ''' </summary>
    Public Sub GenerateFEMTablesdisp(ByRef S(,) As String, ByRef MyN As Integer, ByRef DSindex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef OptIncludeHeaders As Boolean)
        DS.femInteractorSYS.PostProcessDispContourresults(S, DS.FEMgetRegultsFolder(DSindex), DSindex, MyN, DS, OptIncludeHeaders)
    End Sub


    ''' <summary>
    ''' Same as the displacement table, but for stress contour results.
    ''' </summary>
    Public Sub GenerateFEMTablesstress(ByRef S(,) As String, ByRef MyN As Integer, ByRef DSindex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef OptIncludeHeaders As Boolean)
        DS.femInteractorSYS.PostProcessStressContourresults(S, DS.FEMgetRegultsFolder(DSindex), DSindex, MyN, DS, OptIncludeHeaders)
    End Sub

    ''' <summary>
    ''' Writes one or more rows per design section with the columns name, stage label, code name and
    ''' case name. The parallel arrays record for each row the code index (-2 for multiple codes, -1
    ''' for none), the case index, the section index, and the stage (-1 for all stages). Only
    ''' Staging(0) of each section is read.
    ''' </summary>
    Public Sub GenerateSoilCodeTableAllDesignSections(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef S(,) As String, ByRef IncludeIntegerDS As Boolean, ByRef RowCodeIndex() As Integer, ByRef RowCaseIndex() As Integer, ByRef RowDSindex() As Integer, ByRef RowStageIndex() As Integer)
        Dim iD, [iS], iRw As Integer
        Dim validS As Boolean = True
        Dim codeIndex, caseIndex As Integer
        Dim codeIndexN, aseIndexN As Integer
        Dim codeIndexChanged As Boolean = False

        ' iRw is the last row written, and -1 means none yet. Every new row grows S and the four
        ' arrays with ReDim Preserve. VB lets Preserve change only the last dimension, which is
        ' why rows are S's second index.
        iRw = -1

        ' Any exception silently ends the build, and the rows already added are kept.
        Try
            For iD = 0 To DS.GetUpperBound(0)
                validS = False
                ' The multiple-codes choice is read from stage 0 only. Such a section gets a
                ' single row with the -2 markers.
                If DS(iD).Staging(0).S(0).UseMultipleCodes Then
                    codeIndex = -2
                    codeIndexN = -2
                    caseIndex = -2
                    iRw += 1
                    ReDim Preserve S(3, iRw)
                    ReDim Preserve RowCodeIndex(iRw)
                    ReDim Preserve RowCaseIndex(iRw)
                    ReDim Preserve RowDSindex(iRw)
                    ReDim Preserve RowStageIndex(iRw)
                    RowCodeIndex(iRw) = codeIndex
                    RowCaseIndex(iRw) = caseIndex
                    RowDSindex(iRw) = iD
                    RowStageIndex(iRw) = -1
                    Dim NmS As String = DS(iD).Name
                    If IncludeIntegerDS Then NmS = CStr(iD) & ": " & NmS
                    S(0, iRw) = NmS
                    S(1, iRw) = "All Stages"
                    S(2, iRw) = "User Defined Multiple Cases"
                    S(3, iRw) = "None"

                Else
                    ' The reference code and case come from stage 0. They stay -1 when that stage
                    ' does not use a soil code.
                    codeIndex = -1
                    caseIndex = -1
                    [iS] = 0
                    If DS(iD).Staging(0).S([iS]).SoilCode_Use Then
                        codeIndex = DS(iD).Staging(0).S([iS]).SoilCode_Index
                        caseIndex = DS(iD).Staging(0).S([iS]).SoilCode_Case
                    End If
                    codeIndexChanged = False
                    ' Every stage, including stage 0, is compared with the reference, and the
                    ' first difference in either code or case stops the scan. Example: stages
                    ' (code 1, case 0), (1, 0), (-1, -1) differ at stage 2, so the section is
                    ' listed stage by stage.
                    For [iS] = 0 To DS(iD).GetNumberOfStages
                        codeIndexN = -1
                        aseIndexN = -1
                        If DS(iD).Staging(0).S([iS]).SoilCode_Use Then
                            codeIndexN = DS(iD).Staging(0).S([iS]).SoilCode_Index
                            aseIndexN = DS(iD).Staging(0).S([iS]).SoilCode_Case
                        End If
                        If codeIndexN <> codeIndex Then
                            codeIndexChanged = True
                            Exit For
                        Else
                            If aseIndexN <> caseIndex Then
                                codeIndexChanged = True
                                Exit For
                            End If
                        End If
                    Next
                    If Not codeIndexChanged Then
                        iRw += 1
                        ReDim Preserve S(3, iRw)
                        ReDim Preserve RowCodeIndex(iRw)
                        ReDim Preserve RowCaseIndex(iRw)
                        ReDim Preserve RowDSindex(iRw)
                        ReDim Preserve RowStageIndex(iRw)
                        RowCodeIndex(iRw) = codeIndex
                        RowCaseIndex(iRw) = caseIndex
                        RowDSindex(iRw) = iD
                        RowStageIndex(iRw) = -1
                        Dim NmS As String = DS(iD).Name
                        If IncludeIntegerDS Then NmS = CStr(iD) & ": " & NmS
                        S(0, iRw) = NmS
                        S(1, iRw) = "All Stages"
                        ' A non-negative code index picks the code's name from SoilCodes, and the
                        ' case index picks the case within that code's S list. A -1 index shows
                        ' the service labels.
                        If codeIndex >= 0 Then
                            S(2, iRw) = SoilCodes(codeIndex).Name
                            S(3, iRw) = SoilCodes(codeIndex).S(caseIndex).Name
                        Else
                            S(2, iRw) = "Service Design"
                            S(3, iRw) = "Service"
                        End If
                    Else
                        ' One row per stage, labelled "index: name". The loop runs from 0 to
                        ' GetNumberOfStages inclusive, the same range as the scan above.
                        For [iS] = 0 To DS(iD).GetNumberOfStages
                            iRw += 1
                            ReDim Preserve S(3, iRw)
                            ReDim Preserve RowCodeIndex(iRw)
                            ReDim Preserve RowCaseIndex(iRw)
                            ReDim Preserve RowDSindex(iRw)
                            ReDim Preserve RowStageIndex(iRw)
                            RowDSindex(iRw) = iD
                            RowStageIndex(iRw) = [iS]
                            Dim NmS As String = DS(iD).Name
                            If IncludeIntegerDS Then NmS = CStr(iD) & ": " & NmS
                            S(0, iRw) = NmS
                            S(1, iRw) = CStr([iS]) & ": " & DS(iD).Staging(0).S([iS]).Name
                            codeIndex = -1
                            caseIndex = -1
                            If DS(iD).Staging(0).S([iS]).SoilCode_Use Then
                                codeIndex = DS(iD).Staging(0).S([iS]).SoilCode_Index
                                caseIndex = DS(iD).Staging(0).S([iS]).SoilCode_Case
                            End If
                            RowCodeIndex(iRw) = codeIndex
                            RowCaseIndex(iRw) = caseIndex
                            If codeIndex >= 0 Then
                                S(2, iRw) = SoilCodes(codeIndex).Name
                                S(3, iRw) = SoilCodes(codeIndex).S(caseIndex).Name
                            Else
                                S(2, iRw) = "Service Design"
                                S(3, iRw) = "Service"
                            End If
                        Next
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Uses the same row layout and parallel arrays as the soil-code table, but column 2 shows
    ''' whether the wall factor is used and column 3 shows the factor itself. No value is written to
    ''' RowCaseIndex here; it is only grown.
    ''' </summary>
    Public Sub GenerateSteelCodeTableAllDesignSections(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef S(,) As String, ByRef IncludeIntegerDS As Boolean, ByRef RowCodeIndex() As Integer, ByRef RowCaseIndex() As Integer, ByRef RowDSindex() As Integer, ByRef RowStageIndex() As Integer)
        Dim iD, iSt, iRw As Integer
        Dim validS As Boolean = True
        Dim codeIndex As Integer, FS As Double
        Dim codeIndexN As Integer, FSN As Double
        Dim SteeeDefined As Boolean
        Dim steelDefinedN As Boolean
        Dim codeIndexChanged As Boolean = False

        iRw = -1

        Try
            For iD = 0 To DS.GetUpperBound(0)
                validS = False

                ' The reference flag and factor come from stage 0 of the first staging.
                SteeeDefined = True
                FS = 1
                iSt = 0
                SteeeDefined = DS(iD).Staging(0).S(iSt).UseWallFS
                ' The factor is compared as read, so factors such as 1.2 and 1.4 split the
                ' section into stages.
                FS = DS(iD).Staging(0).S(iSt).FS_STR_Wall
                codeIndexChanged = False

                ' A difference in either the flag or the factor at any stage switches the section
                ' to per-stage rows.
                For iSt = 0 To DS(iD).GetNumberOfStages
                    steelDefinedN = DS(iD).Staging(0).S(iSt).UseWallFS
                    FSN = DS(iD).Staging(0).S(iSt).FS_STR_Wall
                    If steelDefinedN <> SteeeDefined Then
                        codeIndexChanged = True
                        Exit For
                    Else
                        If FSN <> FS Then
                            codeIndexChanged = True
                            Exit For
                        End If
                    End If
                Next
                If Not codeIndexChanged Then
                    iRw += 1
                    ReDim Preserve S(3, iRw)
                    ReDim Preserve RowCodeIndex(iRw)
                    ReDim Preserve RowCaseIndex(iRw)
                    ReDim Preserve RowDSindex(iRw)
                    ReDim Preserve RowStageIndex(iRw)
                    ' In VB, CInt(True) is -1 and CInt(False) is 0, so this column holds -1 when
                    ' the wall factor is used.
                    RowCodeIndex(iRw) = CInt(SteeeDefined)
                    RowDSindex(iRw) = iD
                    RowStageIndex(iRw) = -1
                    Dim NmS As String = DS(iD).Name
                    If IncludeIntegerDS Then NmS = CStr(iD) & ": " & NmS
                    S(0, iRw) = NmS
                    S(1, iRw) = "All Stages"
                    If SteeeDefined Then
                        S(2, iRw) = "Wall FS Used"
                    Else
                        S(2, iRw) = "Wall FS Not Used"
                    End If
                    ' CStr formats with the current culture, so a factor of 1.3 may appear as
                    ' "1,3".
                    S(3, iRw) = CStr(FS)
                Else
                    ' Per-stage rows record only the section and stage indices. The flag and
                    ' factor of each stage appear only as text.
                    For iSt = 0 To DS(iD).GetNumberOfStages
                        iRw += 1
                        ReDim Preserve S(3, iRw)
                        ReDim Preserve RowCodeIndex(iRw)
                        ReDim Preserve RowCaseIndex(iRw)
                        ReDim Preserve RowDSindex(iRw)
                        ReDim Preserve RowStageIndex(iRw)
                        RowDSindex(iRw) = iD
                        RowStageIndex(iRw) = iSt
                        Dim NmS As String = DS(iD).Name
                        If IncludeIntegerDS Then NmS = CStr(iD) & ": " & NmS
                        S(0, iRw) = NmS
                        S(1, iRw) = CStr(iSt) & ": " & DS(iD).Staging(0).S(iSt).Name
                        SteeeDefined = DS(iD).Staging(0).S(iSt).UseWallFS
                        FSN = DS(iD).Staging(0).S(iSt).FS_STR_Wall
                        If SteeeDefined Then
                            S(2, iRw) = "Wall FS Used"
                        Else
                            S(2, iRw) = "Wall FS Not Used"
                        End If
                        S(3, iRw) = CStr(FSN)
                    Next

                End If
            Next
        Catch ex As Exception

        End Try
    End Sub


#End Region


End Module
End Namespace
