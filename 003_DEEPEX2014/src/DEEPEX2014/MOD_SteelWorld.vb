' Picks a steel sheet pile section for a bending load. Candidates are screened on section modulus,
' converted to steel beam models, optionally thinned for corrosion, run through the steel beam
' calculator, and the passing ones are ranked by cross-sectional area. Two optimizer overloads
' differ mainly in where candidates come from, the section database or a caller-supplied list, and
' both write the chosen section and its beam check back through ByRef arguments. The ranking
' routine keeps candidate indices, areas and display lines in parallel arrays, and a second sorter
' ranks arrays prepared elsewhere. A separate function decides from a wall's type whether steel
' design applies.
Imports DEEPEX2014.MOD_SteelBeamCalculator
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_Color
Imports DEEPEX2014.MOD_SheetPiles
Imports DEEPEX2014.MOD_SheetPileCorrosion
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.Mod_Math
Namespace DEEPEX2014
Module MOD_SteelWorld
    Public SteelWorldDir As String
    Public SteelWorldTempFiles As String
    ''' <summary>
    ''' Holds no state of its own: the constructor is empty and there are no fields, so each call
    ''' depends only on its arguments and on the module-level routines it calls.
    ''' </summary>
    Public Class SteelWorld

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Returns True only when a section is chosen; MyS then receives that sheet pile with its
        ''' catalogue name restored, and MyB receives its filled-in beam check. On False, MyS and
        ''' MyB keep what the caller passed. OverrideFileNumber goes to both the list read and the
        ''' per-name lookups, so both use the same source.
        ''' </summary>
        Public Function Optimize_Steel_SheetPile(ByRef MyS As SheetPile, ByRef MyL As BeamLoad, ByRef MyB As Beam_Check, ByRef MyResult As String,
                                                 ByRef MyC As Steel_Code, ByVal KeepSameManufacturer As Boolean,
                                                 ByVal ManufacturerName1 As String, ByVal MyU As Integer, ByRef MyI As ProjectInformation, ByRef SteelMatIndex As Integer,
                                                 ByRef FS_DL As Double, tempDir As String, JobName As String, ByRef tLoss As Double, ByRef Swall As Double,
                                                 ByRef P3 As Project3D_Deep, OptAskSelect As Boolean, Optional OverrideFileNumber As Integer = -1) As Boolean
            Dim I, K, MyCheck As Integer
            Dim NAMES As New List(Of String)
            Dim Heights, Weights, ListAReinf As New List(Of Double)
            Dim MANUFACTURER_NAMES As New List(Of String)
            Dim BEAM_DES As String 'SHAPES deSIGNATION
            Dim MyOK As Boolean = False
            Dim tMAT As Integer = 1
            Dim ECC As Double = 1.0
            Dim ECS As Double = 12
            Dim EAREA As Double = 1.0
            Dim Naming_Numbering() As String
            Dim OK_Check() As Boolean
            Dim Results_XML() As MyXML_Result
            Dim List_Sorted() As Integer
            Dim Areas_Sorted() As Double
            Dim Algebra() As String
            ' VB's Or evaluates both sides; the list is limited to one manufacturer only when
            ' KeepSameManufacturer is set and the name is not the literal N/A.
            If Not KeepSameManufacturer Or ManufacturerName1 = "N/A" Then
                UpdateSheetPileListFromDatabase_ARRAY(NAMES, MANUFACTURER_NAMES, Heights, ListAReinf, Weights, P3.GeneralInfo.UnitSystem, OverrideFileNumber)
            Else
                UpdateSheetPileListFromDatabase_ARRAY(NAMES, MANUFACTURER_NAMES, Heights, ListAReinf, Weights, ManufacturerName1, P3.GeneralInfo.UnitSystem, OverrideFileNumber)
            End If
            ' Screening range for Sxx: converted Mx over the converted yield stress of the beam's
            ' steel grade, scaled by 0.5 for the lower bound and 3.0 for the upper. For example,
            ' if that ratio is 100, only sections with Sxx from 50 to 300 (inclusive) go on to the
            ' full check.
            Dim tSREQ As Double = 0.5 * MyL.Mx * MyI.ConvLD / (P3.Steel(MyB.SteelIndex).Ft(0) * MyI.ConvE * MyI.ConvAE)
            Dim tSMAX As Double = 3.0 * MyL.Mx * MyI.ConvLD / (P3.Steel(MyB.SteelIndex).Ft(0) * MyI.ConvE * MyI.ConvAE)
            ' The parallel arrays are sized for every listed name and shrunk after the loop; M
            ' counts kept sections from -1, so the first kept one lands at index 0.
            Dim nUpper As Integer = NAMES.Count - 1
            'fill the alpha sheetpile names
            Dim NAMES_Alpha(nUpper) As String
            Dim Sheets(nUpper) As SheetPile
            Dim Beams(nUpper) As Beam_Check
            Dim NAMES_NUM(nUpper) As String
            Dim AREAS(nUpper) As Double
            Dim OK(nUpper) As Boolean
            Dim Ls(nUpper) As BeamLoad
            Dim MATS(nUpper) As Integer
            Dim List_OK(nUpper) As Integer
            Dim M As Integer = -1
            Dim Sheet As SheetPile
            Try
                For K = 0 To nUpper

                    ' Reads the full section properties for each listed name in the project's unit
                    ' system.
                    GetSheetPileFromDatabase(NAMES.Item(K), Sheet, P3.GeneralInfo.UnitSystem, True, OverrideFileNumber)
                    If Sheet.Sxx >= tSREQ And Sheet.Sxx <= tSMAX Then
                        M = M + 1
                        Sheets(M) = Sheet
                        List_OK(M) = M
                        MATS(M) = SteelMatIndex
                        NAMES_Alpha(M) = NAMES.Item(K)
                        ' Each kept candidate gets its own field-by-field copy of the design load
                        ' and of the caller's check settings (lengths, K factors, code, steel
                        ' index, angles, Cb, Cm), with self weight excluded for every candidate.
                        Ls(M).Mx = MyL.Mx
                        Ls(M).Myy = MyL.Myy
                        Ls(M).P = MyL.P
                        Ls(M).Vx = MyL.Vx
                        Ls(M).Vy = MyL.Vy
                        Ls(M).P = MyL.P

                        Beams(M).Ltotal = MyB.Ltotal
                        Beams(M).Ly = MyB.Ly
                        Beams(M).Lx = MyB.Lx
                        Beams(M).Lb = MyB.Lb
                        Beams(M).Kx = MyB.Kx
                        Beams(M).Ky = MyB.Ky
                        Beams(M).IncludeWeight = False
                        Beams(M).SteelCode = MyB.SteelCode
                        Beams(M).SteelIndex = MyB.SteelIndex
                        Beams(M).UseAngleA = MyB.UseAngleA
                        Beams(M).AnA = MyB.AnA
                        Beams(M).AnB = MyB.AnB
                        Beams(M).Cb = MyB.Cb
                        Beams(M).CmX = MyB.CmX
                        Beams(M).CmY = MyB.CmY

                        ' Writes into the lists at the compacted position M, which is never past
                        ' K, so the first M+1 entries follow the order of kept sections.
                        Weights(M) = Sheets(M).W
                        Heights(M) = Sheets(M).h
                        'give the beam a unique numeric designation:
                        Sheets(M).Designation = CStr(K) & NAMES_Alpha(M).Substring(0, Math.Min(2, NAMES_Alpha(M).Length))
                        NAMES_NUM(M) = Sheets(M).Designation
                    End If
                Next
            Catch ex As Exception
                ' An exception ends the scan early; sections kept before it are still analysed.
                K = K
            End Try

            'if Not M < 0 then redim
            If Not M < 0 Then
                ' Shrinks every parallel array to the M+1 kept sections, so the calculator and the
                ' selection see only screened candidates.
                nUpper = M
                ReDim Preserve NAMES_Alpha(nUpper), Sheets(nUpper), Beams(nUpper), NAMES_NUM(nUpper), AREAS(nUpper), OK(nUpper), Ls(nUpper), MATS(nUpper), List_OK(nUpper)
            Else
                ' No name was listed or none fell inside the modulus range; nothing is written
                ' back.
                Return False 'we could not find a suitable Tubular in the database given that geometry and steel fy Or ksi
            End If

            'transfer ALL the Sheets To beams
            Dim Bs(nUpper) As SteelBeam
            For I = 0 To nUpper
                ' The beam model is built with the first steel material's E and yield and the wall
                ' spacing Swall, then Fy and E are replaced by those of the grade at
                ' MyB.SteelIndex, so the check uses the selected grade.
                Transfer_Sheet_To_Beam(Sheets(I), Bs(I), P3.Steel(0).E, P3.Steel(0).Ft(0), P3.GeneralInfo.UnitSystem, Swall)
                Bs(I).Fy = P3.Steel(MyB.SteelIndex).Ft(0)
                Bs(I).E = P3.Steel(MyB.SteelIndex).E
            Next

            Dim MyR As New MyXML_Result
            ' With a positive loss, each beam is adjusted for a flange thickness of Tf minus
            ' tLoss, e.g. Tf 10 and tLoss 1.5 gives 8.5; a zero or negative loss skips the
            ' adjustment.
            If tLoss > 0.0 Then
                Dim C As New SheetPileCorrosion
                Dim tT As Double
                For I = 0 To nUpper
                    tT = Sheets(I).Tf - tLoss
                    C.AdjustBeamProperties(Bs(I), tT, Sheets(I).Tf, MyR, MyI)
                Next
            End If
            Dim BSTR As New SteelBeamCalculator
            ' All candidates are checked in one call; the selection below reads the StressCheck
            ' values this call leaves in Beams.
            BSTR.Analyze_SteelBeamsMultiple(Bs, Ls, Beams, Naming_Numbering, MyC, MyI.UnitSystem, MATS, False, OK_Check, Results_XML, P3.Steel, MyI)

            'assign the best option to the tubular and update portions of the steel column in beam Class
            'Find the beam with the lowest weight/length ratio (Cost)
            Dim MinLengthwALL As Double = 10 ^ 10
            Dim MinSelectedBeam As Integer = -1
            MyCheck = Beams.GetUpperBound(0)
            For I = 0 To MyCheck
                If Beams(I).StressCheck <= 1 And Beams(I).StressCheck > 0 Then
                    Try
                        ' An exception on this read is swallowed and the candidate is left out of
                        ' this scan.
                        If ListAReinf(I) <= MinLengthwALL Then
                            MinLengthwALL = ListAReinf(I)
                            MinSelectedBeam = I
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next
            If MinSelectedBeam >= 0 Then
                Dim nShape As Integer = 10
                'dimesionary the ListAreas in order To get the best values
                SortSteelBeamRedesignList(List_Sorted, Sheets, Beams, Areas_Sorted, nShape, Algebra, MyI, NAMES_Alpha) 'returns list already sorted and with maximum length nShape (or bigger If nShape=-1)

                If OptAskSelect = True Then
                    ' The form gets the ranked indices, areas and description lines; its MyVAL is
                    ' used as a position in List_Sorted, which maps back to a candidate index.
                    Dim frm As New FRM_OptimizeSlabsSelect(List_Sorted, Areas_Sorted, Algebra)
                    MinSelectedBeam = List_Sorted(frm.MyVAL)
                    If Not MinSelectedBeam < 0 Then
                        ' Hands back the chosen check and section, replacing the temporary numeric
                        ' designation with the catalogue name on both the array entry and MyS.
                        MyB = Beams(MinSelectedBeam)
                        BEAM_DES = NAMES_Alpha(MinSelectedBeam)
                        Sheets(MinSelectedBeam).Designation = BEAM_DES
                        MyS = Sheets(MinSelectedBeam)
                        MyS.Designation = BEAM_DES
                        MyOK = True
                    End If
                Else
                    'choose the best section(first section optimium
                    If List_Sorted IsNot Nothing Then
                        ' Without prompting, the first ranked entry is chosen, which is the
                        ' passing section with the smallest area.
                        MinSelectedBeam = List_Sorted(0)
                        MyB = Beams(MinSelectedBeam)
                        BEAM_DES = NAMES_Alpha(MinSelectedBeam)
                        Sheets(MinSelectedBeam).Designation = BEAM_DES
                        MyS = Sheets(MinSelectedBeam)
                        MyS.Designation = BEAM_DES
                        MyOK = True
                    End If

                End If
            End If
            Return MyOK
        End Function

        ''' <summary>
        ''' Same screening, checking and selection as the database overload, but candidates are
        ''' taken from the supplied SHEETS list, so no database read happens here.
        ''' </summary>
        Public Function Optimize_Steel_SheetPile(ByRef MyS As SheetPile, ByRef MyL As BeamLoad, ByRef MyB As Beam_Check, ByRef MyResult As String,
                                                 ByRef MyC As Steel_Code, ByVal KeepSameManufacturer As Boolean,
                                                 ByVal ManufacturerName1 As String, ByVal MyU As Integer, ByRef MyI As ProjectInformation, ByRef SteelMatIndex As Integer,
                                                 ByRef FS_DL As Double, tempDir As String, JobName As String, ByRef tLoss As Double, ByRef Swall As Double,
                                                 ByRef P3 As Project3D_Deep, OptAskSelect As Boolean, ByRef SHEETS As List(Of SheetPile)) As Boolean

            Dim I, K, MyCheck As Integer
            Dim NAMES As New List(Of String)
            Dim Heights, Weights, ListAReinf As New List(Of Double)
            Dim MANUFACTURER_NAMES As New List(Of String)
            Dim BEAM_DES As String 'SHAPES deSIGNATION
            Dim MyOK As Boolean = False
            Dim tMAT As Integer = 1
            Dim ECC As Double = 1.0
            Dim ECS As Double = 12
            Dim EAREA As Double = 1.0
            Dim COL_SREQ As New List(Of Integer)
            Dim Naming_Numbering() As String
            Dim OK_Check() As Boolean
            Dim Results_XML() As MyXML_Result
            Dim List_Sorted() As Integer
            Dim Areas_Sorted() As Double
            Dim Algebra() As String
            ' Manufacturer matching ignores case, and COL_SREQ records each kept entry's position
            ' in SHEETS so the screening loop can fetch the full section.
            If Not KeepSameManufacturer Or ManufacturerName1 = "N/A" Then
                For I = 0 To SHEETS.Count - 1
                    NAMES.Add(SHEETS.Item(I).Designation)
                    Heights.Add(SHEETS.Item(I).h)
                    Weights.Add(SHEETS.Item(I).W)
                    ListAReinf.Add(SHEETS.Item(I).A)
                    MANUFACTURER_NAMES.Add(SHEETS.Item(I).Manufacturer)
                    COL_SREQ.Add(I)
                Next
            Else
                For I = 0 To SHEETS.Count - 1
                    If ManufacturerName1.ToUpper = SHEETS.Item(I).Manufacturer.ToUpper Then
                        NAMES.Add(SHEETS.Item(I).Designation)
                        Heights.Add(SHEETS.Item(I).h)
                        Weights.Add(SHEETS.Item(I).W)
                        ListAReinf.Add(SHEETS.Item(I).A)
                        MANUFACTURER_NAMES.Add(SHEETS.Item(I).Manufacturer)
                        COL_SREQ.Add(I)
                    End If
                Next
            End If
            ' Same modulus range as the database overload: 0.5 and 3.0 times converted Mx over
            ' converted yield.
            Dim tSREQ As Double = 0.5 * MyL.Mx * MyI.ConvLD / (P3.Steel(MyB.SteelIndex).Ft(0) * MyI.ConvE * MyI.ConvAE)
            Dim tSMAX As Double = 3.0 * MyL.Mx * MyI.ConvLD / (P3.Steel(MyB.SteelIndex).Ft(0) * MyI.ConvE * MyI.ConvAE)
            Dim nUpper As Integer = NAMES.Count - 1
            'fill the alpha sheetpile names
            Dim NAMES_Alpha(nUpper) As String
            Dim SheetsFound(nUpper) As SheetPile
            Dim Beams(nUpper) As Beam_Check
            Dim NAMES_NUM(nUpper) As String
            Dim AREAS(nUpper) As Double
            Dim OK(nUpper) As Boolean
            Dim Ls(nUpper) As BeamLoad
            Dim MATS(nUpper) As Integer
            Dim List_OK(nUpper) As Integer
            Dim M As Integer = -1
            Dim Sheet As SheetPile
            Try
                For K = 0 To nUpper

                    ' K indexes the filtered lists, and COL_SREQ turns it back into a position in
                    ' SHEETS.
                    Sheet = SHEETS.Item(COL_SREQ.Item(K))
                    If Sheet.Sxx >= tSREQ And Sheet.Sxx <= tSMAX Then
                        M = M + 1
                        SheetsFound(M) = Sheet
                        List_OK(M) = M
                        MATS(M) = SteelMatIndex
                        NAMES_Alpha(M) = NAMES.Item(K)
                        Ls(M).Mx = MyL.Mx
                        Ls(M).Myy = MyL.Myy
                        Ls(M).P = MyL.P
                        Ls(M).Vx = MyL.Vx
                        Ls(M).Vy = MyL.Vy
                        Ls(M).P = MyL.P

                        Beams(M).Ltotal = MyB.Ltotal
                        Beams(M).Ly = MyB.Ly
                        Beams(M).Lx = MyB.Lx
                        Beams(M).Lb = MyB.Lb
                        Beams(M).Kx = MyB.Kx
                        Beams(M).Ky = MyB.Ky
                        Beams(M).IncludeWeight = False
                        Beams(M).SteelCode = MyB.SteelCode
                        Beams(M).SteelIndex = MyB.SteelIndex
                        Beams(M).UseAngleA = MyB.UseAngleA
                        Beams(M).AnA = MyB.AnA
                        Beams(M).AnB = MyB.AnB
                        Beams(M).Cb = MyB.Cb
                        Beams(M).CmX = MyB.CmX
                        Beams(M).CmY = MyB.CmY

                        Weights(M) = SheetsFound(M).W
                        Heights(M) = SheetsFound(M).h
                        'give the beam a unique numeric designation:
                        SheetsFound(M).Designation = CStr(K) & NAMES_Alpha(M).Substring(0, Math.Min(2, NAMES_Alpha(M).Length))
                        NAMES_NUM(M) = SheetsFound(M).Designation
                    End If
                Next K
            Catch ex As Exception
                K = K
            End Try

            'if Not M < 0 then redim
            If Not M < 0 Then
                nUpper = M
                ' Keeps only the M+1 sections inside the modulus range; with none, False is
                ' returned and MyS and MyB are untouched.
                ReDim Preserve NAMES_Alpha(nUpper), SheetsFound(nUpper), Beams(nUpper), NAMES_NUM(nUpper), AREAS(nUpper), OK(nUpper), Ls(nUpper), MATS(nUpper), List_OK(nUpper)
            Else
                Return False 'we could not find a suitable Tubular in the database given that geometry and steel fy Or ksi
            End If

            'transfer ALL the Sheets To beams
            Dim Bs(nUpper) As SteelBeam
            For I = 0 To nUpper
                ' As in the database overload, the model is built with the first material and then
                ' given the selected grade's Fy and E.
                Transfer_Sheet_To_Beam(SheetsFound(I), Bs(I), P3.Steel(0).E, P3.Steel(0).Ft(0), P3.GeneralInfo.UnitSystem, Swall)
                Bs(I).Fy = P3.Steel(MyB.SteelIndex).Ft(0)
                Bs(I).E = P3.Steel(MyB.SteelIndex).E

            Next

            Dim MyR As New MyXML_Result
            If tLoss > 0.0 Then
                Dim C As New SheetPileCorrosion
                Dim tT As Double
                For I = 0 To nUpper
                    ' Flange thickness reduced by tLoss before the properties are adjusted;
                    ' skipped when tLoss is not positive.
                    tT = SheetsFound(I).Tf - tLoss
                    C.AdjustBeamProperties(Bs(I), tT, SheetsFound(I).Tf, MyR, MyI)
                Next
            End If

            Dim BSTR As New SteelBeamCalculator
            BSTR.Analyze_SteelBeamsMultiple(Bs, Ls, Beams, Naming_Numbering, MyC, MyI.UnitSystem, MATS, False, OK_Check, Results_XML, P3.Steel, MyI)

            'assign the best option to the tubular and update portions of the steel column in beam Class
            'Find the beam with the lowest weight/length ratio (Cost)
            Dim MinLengthwALL As Double = 10 ^ 10
            Dim MinSelectedBeam As Integer = -1
            MyCheck = Beams.GetUpperBound(0)
            For I = 0 To MyCheck
                ' Only ratios in (0, 1] count toward deciding that some candidate passes.
                If Beams(I).StressCheck <= 1 And Beams(I).StressCheck > 0 Then
                    Try
                        If ListAReinf(I) <= MinLengthwALL Then
                            MinLengthwALL = ListAReinf(I)
                            MinSelectedBeam = I
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next
            If MinSelectedBeam >= 0 Then
                Dim nShape As Integer = 10
                'dimesionary the ListAreas in order To get the best values
                SortSteelBeamRedesignList(List_Sorted, SheetsFound, Beams, Areas_Sorted, nShape, Algebra, MyI, NAMES_Alpha) 'returns list already sorted and with maximum length nShape (or bigger If nShape=-1)

                If OptAskSelect = True Then
                    Dim frm As New FRM_OptimizeSlabsSelect(List_Sorted, Areas_Sorted, Algebra)
                    ' The user's pick from the form is mapped through List_Sorted back to a
                    ' candidate index.
                    MinSelectedBeam = List_Sorted(frm.MyVAL)
                    If Not MinSelectedBeam < 0 Then
                        MyB = Beams(MinSelectedBeam)
                        BEAM_DES = NAMES_Alpha(MinSelectedBeam)
                        SheetsFound(MinSelectedBeam).Designation = BEAM_DES
                        MyS = SheetsFound(MinSelectedBeam)
                        MyS.Designation = BEAM_DES
                        MyOK = True
                    End If
                Else
                    'choose the best section(first section optimium
                    If List_Sorted IsNot Nothing Then
                        ' Smallest passing area is chosen when no prompt is wanted.
                        MinSelectedBeam = List_Sorted(0)
                        MyB = Beams(MinSelectedBeam)
                        BEAM_DES = NAMES_Alpha(MinSelectedBeam)
                        SheetsFound(MinSelectedBeam).Designation = BEAM_DES
                        MyS = SheetsFound(MinSelectedBeam)
                        MyS.Designation = BEAM_DES
                        MyOK = True
                    End If

                End If
            End If
            Return MyOK
        End Function

        ''' <summary>
        ''' Gathers every candidate with StressCheck at most 1.0, including zero or negative ratios,
        ''' into parallel arrays of candidate index, area A and a display line, then orders them by
        ''' area ascending. The arrays grow one slot at a time with ReDim Preserve; if nothing
        ''' passes they stay as passed in, which is Nothing for both callers.
        ''' </summary>
        Public Sub SortSteelBeamRedesignList(ByRef MyList As Integer(), ByRef MyBM() As SheetPile, ByRef MyCH() As Beam_Check, ByRef MyArea() As Double,
                                             ByRef nMax As Integer, ByRef tempString() As String, ByRef MyI As ProjectInformation, ByRef BEAM_DES() As String)
            Dim J, K, II As Integer
            Dim MyOK As Boolean
            Dim Md As Double
            'dimension of the old beams
            Dim MyList_Old As Integer = -1
            II = MyBM.GetUpperBound(0)
            Dim tempBEAM_DES As String
            For J = 0 To II
                MyOK = True

                'first eliminate all columns that do Not apply PASS criteria
                If MyCH(J).StressCheck > 1.0 Then
                    MyOK = False
                Else
                    If MyOK = True Then
                        MyList_Old = MyList_Old + 1
                        ReDim Preserve MyList(MyList_Old), MyArea(MyList_Old), tempString(MyList_Old)
                        Md = MyBM(J).A

                        MyList(MyList_Old) = J
                        MyArea(MyList_Old) = Md

                        tempBEAM_DES = ""
                        ' The display line holds the area rounded to the project's RoundA digits
                        ' with its unit, padded with spaces only if shorter than 12 characters,
                        ' then the section name, Sxx and the stress ratio to 3 decimals.
                        tempBEAM_DES = "Asteel= " & Math.Round(MyArea(MyList_Old), MyI.RoundA) & " " & MyI.UnitA
                        tempBEAM_DES = tempBEAM_DES.PadRight(12)
                        tempBEAM_DES &= ", Section: " & BEAM_DES(J) & ", Sxx= " & Math.Round(MyBM(J).Sxx, 3) &
                            ", Stress check= " & Math.Round(MyCH(J).StressCheck, 3)
                        tempString(MyList_Old) = tempBEAM_DES
                    End If
                End If
            Next

            ' Exchange sort: after pass J, position J holds the smallest remaining area, and
            ' indices and lines swap in step so all three arrays stay aligned. A single entry is
            ' neither sorted nor trimmed.
            If MyList_Old > 0 Then
                For J = 0 To MyList_Old - 1
                    For K = J + 1 To MyList_Old
                        If MyArea(J) > MyArea(K) Then
                            SwapValues(MyArea(J), MyArea(K))
                            SwapValues(MyList(J), MyList(K))
                            SwapValues(tempString(J), tempString(K))
                        End If
                    Next
                Next
                ' A negative nMax keeps every entry; otherwise the upper bound is capped at nMax,
                ' so nMax 10 with 15 entries leaves 11 (indices 0 to 10).
                If Not nMax < 0 Then
                    MyList_Old = Math.Min(nMax, MyList_Old)
                    ReDim Preserve MyList(MyList_Old), MyArea(MyList_Old), tempString(MyList_Old)
                End If
            End If

        End Sub
        ''' <summary>
        ''' Orders caller-prepared arrays by area ascending, carrying indices and designations
        ''' along, which need at least as many entries as MyArea. When nMax is not negative it also
        ''' trims them to upper bound nMax and rebuilds tempString; with a negative nMax, tempString
        ''' keeps its incoming value.
        ''' </summary>
        Public Sub SortListRedesignList(ByRef MyArea() As Double, ByRef MyList() As Integer, ByRef BEAM_DES() As String,
                                        ByRef nMax As Integer, ByRef MyI As ProjectInformation, ByRef tempString() As String)
            Dim J, K As Integer
            'dimension of the old beams		
            Dim MyList_Old As Integer = -1
            MyList_Old = MyArea.GetUpperBound(0)
            If MyList_Old > 0 Then
                For J = 0 To MyList_Old - 1
                    For K = J + 1 To MyList_Old
                        If MyArea(J) > MyArea(K) Then
                            SwapValues(MyArea(J), MyArea(K))
                            SwapValues(MyList(J), MyList(K))
                            SwapValues(BEAM_DES(J), BEAM_DES(K))
                        End If
                    Next
                Next
            End If
            If Not nMax < 0 Then
                MyList_Old = Math.Min(nMax, MyList_Old)
                ReDim Preserve MyList(MyList_Old), MyArea(MyList_Old), BEAM_DES(MyList_Old)
                ' One line per kept entry, with the same upper bound as the trimmed arrays.
                tempString = New String(MyList_Old) {}
                For J = 0 To MyList_Old
                    ' The trailing spaces make the text longer than 22 characters, so Substring(0,
                    ' 22) always succeeds and yields a fixed-width area column ahead of the
                    ' designation.
                    tempString(J) = "Asteel= " & Math.Round(MyArea(J), MyI.RoundA) & " " & MyI.UnitA & "                                               "
                    tempString(J) = tempString(J).Substring(0, 22)
                    tempString(J) &= ": " & BEAM_DES(J)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Returns whether the wall's section is designed as steel, and sets LbBasic and TYPE as
        ''' side effects. Each is written only in some branches and otherwise keeps the caller's
        ''' value, so callers should initialise both.
        ''' </summary>
        Public Function WallUsesSteel(ByRef MyW As Wall, ByRef LbBasic As Double, ByRef TYPE As String) As Boolean
            WallUsesSteel = False
            Dim Is_Hollow As Boolean = False
            Select Case MyW.WallType
                ' Bored walls count only without reinforcement, and then take the wall's own Lb.
                Case WallTypesND.Bored
                    'bore piles only use tubular reinforcement if the option is checked
                    If MyW.UseReinforcement = False Then
                        WallUsesSteel = True
                        LbBasic = MyW.Lb
                    End If
                ' Sheet walls always count, and Is_Hollow makes TYPE "SHEET" below.
                Case WallTypesND.Sheet
                    WallUsesSteel = True
                    Is_Hollow = True
                    LbBasic = 0.01
                Case WallTypesND.Soldier
                    If MyW.UseReinforcement = False Then
                        WallUsesSteel = True
                        LbBasic = 0.01
                    End If
                Case WallTypesND.UserDefined
                    If MyW.UseReinforcement = False Then
                        WallUsesSteel = True
                        LbBasic = 0.01
                    End If
                ' VB Select Case does not fall through, so FlexDwall returns False and sets
                ' neither LbBasic nor TYPE.
                Case WallTypesND.FlexDwall
                ' Shoring counts as steel but leaves LbBasic unchanged.
                Case WallTypesND.Shoring
                    WallUsesSteel = True
                Case WallTypesND.CSM
                    WallUsesSteel = True
                    Is_Hollow = True
                    LbBasic = 0.01
                Case WallTypesND.TjetExpanD
                    ' Only the concrete class of this wall type counts, and LbBasic is left
                    ' unchanged.
                    If MyW.WallTypeClassIndex = WallTypes_TjetExpanD.Concrete Then
                        WallUsesSteel = True
                    End If
            End Select
            ' TYPE becomes "SHEET" for Sheet and CSM walls, "TUBO" for other steel walls whose
            ' Beam.Type is 1, and otherwise keeps its incoming value.
            If WallUsesSteel = True Then
                If Is_Hollow = False Then
                    If MyW.Beam.Type = 1 Then
                        TYPE = "TUBO"
                    End If
                Else
                    TYPE = "SHEET"
                End If
            Else
            End If

        End Function


    End Class
End Module
End Namespace
