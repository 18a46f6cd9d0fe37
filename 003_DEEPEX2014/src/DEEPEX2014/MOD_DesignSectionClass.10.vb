' Reads custom pore pressure lines from a saved text stream, builds string tables (basal safety
' factor summary, surface coordinates, soil properties), draws the soil property table and wall
' tip resistance arrows, and runs a finite element analysis whose results are pushed back into the
' design section. Text parsing moves a shared cursor n through CRLF-terminated lines, so the
' caller and the nested readers must agree on line order. The two ReturnBasalFScritical overloads
' use -1 as "not available": the stage overload reduces over calculation methods, and the list
' overload reduces over stages. GenerateFSbasalSummaryTable calls the list overload once per wall.
Namespace DEEPEX2014

Partial Module MOD_DesignSectionClass
    Partial Public Class DesignSection
        ''' <summary>
        ''' Each read finds the next vbCrLf at or after n, takes the text before it, then advances n
        ''' by its length plus 2 to step over the CRLF. A string with no further CRLF makes IndexOf
        ''' return -1, and Substring then throws.
        ''' </summary>
        Public Sub StringToCustomPorePressureLines(ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double)
            Dim i As Integer
            Dim j As Integer
            Dim N1 As Integer
            Dim s As String

            ' Files older than 8.177 hold no pore pressure block, so n is left untouched for the
            ' caller's next reader.
            If MyVER < 8.177 Then Exit Sub                  'BEGIN FIRST FOR SOIL PORE PRESSURE VERSION 8.177
            ' The first line of the block is a label and is skipped without being checked.
            N1 = e.IndexOf(vbCrLf, n)
            s = e.Substring(n, N1 - n)
            n += s.Length + 2                           'the n points to the cursor character
            N1 = e.IndexOf(vbCrLf, n)
            s = e.Substring(n, N1 - n)
            ' j is the last index, not the count: "1" yields two lines. A negative value leaves
            ' the list empty, and a non-numeric line makes CInt throw.
            j = CInt(s)
            n += s.Length + 2
            ' Clearing happens before the count test, so loading always replaces any existing
            ' lines.
            PorePressureLines.Clear()
            If j >= 0 Then
                For i = 0 To j 'FOR EACH PoreLine
                    PorePressureLines.Add(New ModBorings.SurfaceLine)
                    ' Each line's data is preceded by one line that is skipped before FromString
                    ' reads from the cursor.
                    N1 = e.IndexOf(vbCrLf, n)
                    s = e.Substring(n, N1 - n)
                    n += s.Length + 2
                    ' n is passed on to FromString; the closing line below is read from wherever n
                    ' stands after the loop.
                    PorePressureLines(i).FromString(e, DIVS, n, MyVER)
                Next i
            End If
            'NEXT THE END OF DOCUMENT
            N1 = e.IndexOf(vbCrLf, n)
            s = e.Substring(n, N1 - n)
            n += s.Length + 2
        End Sub
        ''' <summary>
        ''' Fills S(row, column) with a header row and one row per basal method for which either
        ''' wall has a value of at least 0. Column 1 holds Staging(0) and column 2 holds Staging(1),
        ''' the latter only when UseRightWall. Returns True when at least one method row exists.
        ''' </summary>
        Public Function GenerateFSbasalSummaryTable(ByRef S As String(,)) As Boolean
            Dim FSb_PrandtlC As Double = -1.0# 'no
            Dim FSb_PrandtlCAN As Double = -1.0# 'no
            Dim FSb_CircC As Double = -1.0# 'no
            Dim FSb As Double = -1.0# 'no
            Dim FSb_NonConceLeft As Double = 0
            Dim FSb_PrandtlCLeft As Double = 0
            Dim FSb_PrandtlCANLeft As Double = 0
            Dim FSb_CircCLeft As Double = 0
            Dim N1 As Integer = 0 ' as integer
            Dim N2 As Integer = 0 ' as integer
            Dim n4 As Integer
            Dim H As Boolean
            ' Method codes are 0 for general, 1 for the row labelled "Prandtl CN", 3 for "Prandtl"
            ' and 2 for "Circular".
            FSb = ReturnBasalFScritical(Staging(0).S, 0)
            FSb_PrandtlC = ReturnBasalFScritical(Staging(0).S, 1)
            FSb_PrandtlCAN = ReturnBasalFScritical(Staging(0).S, 3)
            FSb_CircC = ReturnBasalFScritical(Staging(0).S, 2)
            ' With no second wall these stay -1, so the Or tests below depend on the first wall
            ' alone.
            FSb_NonConceLeft = -1.0
            FSb_PrandtlCLeft = -1.0
            FSb_PrandtlCANLeft = -1.0
            FSb_CircCLeft = -1.0
            'FIND MAX DIM
            If UseRightWall Then
                ' The *Left variables hold Staging(1) results, which are written into the "Right
                ' wall" column.
                FSb_NonConceLeft = ReturnBasalFScritical(Staging(1).S, 0)
                FSb_PrandtlCLeft = ReturnBasalFScritical(Staging(1).S, 1)
                FSb_PrandtlCANLeft = ReturnBasalFScritical(Staging(1).S, 3)
                FSb_CircCLeft = ReturnBasalFScritical(Staging(1).S, 2)
            End If

            ' N1 counts the method rows to allocate. Example: general 1.52 on wall 1, everything
            ' else -1, no right wall: N1 = 1 and n4 = 1.
            N1 = 0
            n4 = 1
            If UseRightWall Then n4 = 2
            If FSb >= 0.0 Or FSb_NonConceLeft >= 0.0 Then N1 += 1
            If FSb_PrandtlCAN >= 0.0 Or FSb_PrandtlCANLeft >= 0.0 Then N1 += 1
            If FSb_PrandtlC >= 0.0 Or FSb_PrandtlCLeft >= 0.0 Then N1 += 1
            If FSb_CircC >= 0.0 Or FSb_CircCLeft >= 0.0 Then N1 += 1

            ' ReDim takes upper bounds, so the array has N1+1 rows including the header and n4+1
            ' columns; in the example above it is 2 by 2.
            ReDim S(N1, n4)
            S(0, 0) = "Wall#"
            S(0, 1) = "Left wall"
            If UseRightWall Then S(0, 2) = "Right wall"
            ' Row order is fixed (general, Prandtl, Prandtl CN, Circular). N2 advances under the
            ' same conditions as N1, so it ends equal to N1 and fills every allocated row.
            If FSb >= 0.0 Or FSb_NonConceLeft >= 0.0 Then
                N2 += 1
                S(N2, 0) = "FS basal general"
                ' Values are rounded to 3 decimals (1.23456 becomes "1.235"); a negative value
                ' shows "N/A".
                If FSb >= 0.0 Then S(N2, 1) = CStr(Math.Round(FSb, 3)) Else S(N2, 1) = "N/A"
                If UseRightWall Then
                    If FSb_NonConceLeft >= 0.0 Then S(N2, 2) = CStr(Math.Round(FSb_NonConceLeft, 3)) Else S(N2, 2) = "N/A"

                End If
            End If
            If FSb_PrandtlCAN >= 0.0 Or FSb_PrandtlCANLeft >= 0.0 Then
                N2 += 1
                S(N2, 0) = "FS basal Prandtl"
                If FSb_PrandtlCAN >= 0.0 Then S(N2, 1) = CStr(Math.Round(FSb_PrandtlCAN, 3)) Else S(N2, 1) = "N/A"
                If UseRightWall Then
                    If FSb_PrandtlCANLeft >= 0.0 Then S(N2, 2) = CStr(Math.Round(FSb_PrandtlCANLeft, 3)) Else S(N2, 2) = "N/A"
                End If
            End If
            If FSb_PrandtlC >= 0.0 Or FSb_PrandtlCLeft >= 0.0 Then
                N2 += 1
                S(N2, 0) = "FS basal Prandtl CN"
                If FSb_PrandtlC >= 0.0 Then S(N2, 1) = CStr(Math.Round(FSb_PrandtlC, 3)) Else S(N2, 1) = "N/A"
                If UseRightWall Then
                    If FSb_PrandtlCLeft >= 0.0 Then S(N2, 2) = CStr(Math.Round(FSb_PrandtlCLeft, 3)) Else S(N2, 2) = "N/A"
                End If
            End If
            If FSb_CircC >= 0.0 Or FSb_CircCLeft >= 0.0 Then
                N2 += 1
                S(N2, 0) = "FS basal Circular"
                If FSb_CircC >= 0.0 Then S(N2, 1) = CStr(Math.Round(FSb_CircC, 3)) Else S(N2, 1) = "N/A"
                If UseRightWall Then
                    If FSb_CircCLeft >= 0.0 Then S(N2, 2) = CStr(Math.Round(FSb_CircCLeft, 3)) Else S(N2, 2) = "N/A"
                End If
            End If
            ' H stays False when no method has a value on either wall; the header row is still
            ' written.
            If N1 > 0 Then H = True
            Return H
        End Function
        ''' <summary>
        ''' Returns the smallest non-negative value across all stages, or -1 if there is none.
        ''' Example: stage values 1.8, -1 and 1.4 give 1.4.
        ''' </summary>
        Public Function ReturnBasalFScritical(ByRef ST As System.Collections.Generic.List(Of Stage), ByRef BSmethod As Integer) As Double
            Dim FSbasal As Double = -1 'not availalbe
            Dim FSb As Double
            For i = 0 To ST.Count - 1
                FSb = ReturnBasalFScritical(ST(i), BSmethod)
                If FSb >= 0.0 Then
                    ' The first valid value replaces the -1 sentinel; later values only lower it.
                    If FSbasal = -1 Then FSbasal = FSb Else FSbasal = Math.Min(FSbasal, FSb)
                End If
            Next i
            Return FSbasal
        End Function
        ''' <summary>
        ''' Gives -1 when the stage is not calculated or has no entry with this equation code.
        ''' Several entries with the same code reduce to their minimum.
        ''' </summary>
        Public Function ReturnBasalFScritical(ByRef ST As Stage, ByRef BSmethod As Integer) As Double
            Dim FSbasal As Double
            FSbasal = -1.0
            If ST.FS_BasalIsCalculated Then
                For j = 0 To ST.BasalFS_Methods.Count - 1
                    If ST.BasalFS_Methods(j).BasalFS_equation = BSmethod Then
                        If FSbasal = -1 Then FSbasal = ST.BasalFS_Methods(j).FSbasal Else FSbasal = Math.Min(FSbasal, ST.BasalFS_Methods(j).FSbasal)
                    End If
                Next
            End If
            Return FSbasal
        End Function
        ''' <summary>
        ''' Builds MySR(property row, column): column 0 holds the labels, column 1 the units, and
        ''' columns 2 onward hold one distinct soil each. Rows 0 to 4 are always filled; after them
        ''' come optional rock, spring and soil nail blocks, each placed at the running row MyR,
        ''' before the grid is passed to DrawTableGR.
        ''' </summary>
        Sub DrawSoilPropertyTable(ByRef g As Graphics, ByRef MyN As Integer, ByVal MyXo As Integer, ByVal MyZo As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyG As MODgraphs.GraphSetting, ByRef MyFont As Font, ByRef MyFcolor As Color, ByRef MyB As MOD_BoringClass.Boring, ByRef Soils As List(Of MODsoils.Soil), Optional ByVal SetTransparent As Boolean = False, Optional ByVal TranLev As Integer = 100)
            'this is for data entry sheet
            'MyB is the stache boring
            Dim ClayStrengthColumnName As String = ""
            Dim FRc As String = ""
            Dim SUclay As String = ""
            Dim SoilRock As String = ""
            Dim MyFont7R As Font = New Font(MyFont.FontFamily, 6, FontStyle.Regular)
            Dim IsUndrained As Boolean
            Dim UseSprings1 As Boolean
            Dim DrawUndrainedParam As Boolean
            Dim DrawRock As Boolean
            Dim NrtRow As Integer 'number of rows
            Dim NrtCol As Integer 'number of coolumns
            Dim NSOIL As Integer 'number of soils in profile
            Dim rowCounter As Integer
            Dim RCc As Integer
            Dim colHeader As Integer
            Dim MyR As Integer
            Dim decPlaces As Integer
            UseSprings1 = UseSprings
            decPlaces = 2
            ' NrtRow is an upper bound used to size MySR, so it must already cover every optional
            ' block before the array is dimensioned.
            NrtRow = 4 'start from four and add 3 if springs 3 columns and add 6 if Rock was detected
            If UseSprings Then NrtRow += 3
            ' Soil nail rows are added only when nails exist and stage MyN runs slope stability.
            If SoilNails.Count <> 0 Then
                If Staging(0).S(MyN).AnalyzeSlopeStability Then
                    NrtRow += 3
                    DrawUndrainedParam = True
                End If
            End If
            'detect if we have rock in the profile
            For j1% = 1 To MyB.MyLayers.Count - 1
                ' Rock rows are added once, at the first layer with SoilType 5 and
                ' RockStrengthModel greater than 0.
                If Soils(MyB.MyLayers(j1).LayerIndx).SoilType = 5 Then
                    If Soils(MyB.MyLayers(j1).LayerIndx).RockStrengthModel > 0 Then
                        NrtRow += 6
                        DrawRock = True
                        Exit For
                    End If
                End If
            Next j1
            ' Layer 0 is skipped. Duplicates are removed so a soil used in several layers gets
            ' only one column.
            Dim LayerIDlist As New List(Of Integer)
            For inst% = 1 To MyB.MyLayers.Count - 1
                LayerIDlist.Add(MyB.MyLayers(inst).LayerIndx)
            Next inst
            ListRemoveDuplicates(LayerIDlist)
            NSOIL = LayerIDlist.Count + 1
            NrtCol = LayerIDlist.Count + 1
            ' The second bound, NSOIL, equals the number of distinct soils plus one, giving
            ' columns 0 to count+1: the label, the unit and one per soil.
            Dim MySR(0 To NrtRow, 0 To NSOIL) As String
            ' One brush per column. The label and unit columns use the font colour; soil columns
            ' use the soil colour, with alpha TranLev when SetTransparent is set.
            Dim MyBrush(0 To NrtCol) As Brush
            MyBrush(0) = New SolidBrush(MyFcolor)
            NrtCol = LayerIDlist.Count + 1
            rowCounter = 0
            MySR(0, rowCounter) = "Soil" : MySR(1, rowCounter) = "γt" : MySR(2, rowCounter) = "c'" : MySR(3, rowCounter) = "Su" : MySR(4, rowCounter) = "ɸ'"
            rowCounter = 1
            MyBrush(1) = New SolidBrush(MyFcolor)
            MySR(0, rowCounter) = "Name" : MySR(1, rowCounter) = "(" + ProjectInfo.UnitDS + ")" : MySR(2, rowCounter) = "(" + ProjectInfo.UnitC + ")" : MySR(3, rowCounter) = "(" + ProjectInfo.UnitC + ")" : MySR(4, rowCounter) = "(deg)"
            For i1% = 0 To LayerIDlist.Count - 1 'i = rowcounter
                colHeader% = i1% + 2

                RCc% = LayerIDlist(i1)
                If SetTransparent Then MyBrush(colHeader) = New SolidBrush(Color.FromArgb(TranLev, Soils(RCc%).Color)) Else MyBrush(colHeader) = New SolidBrush(Soils(RCc%).Color)

                ' Default cell values, which the soil-type rules below may override.
                FRc$ = CStr(Math.Round(Soils(RCc%).c, 2))
                SUclay$ = CStr(Math.Round(Soils(RCc%).Su, 2))
                SoilRock$ = CStr(Math.Round(Soils(RCc%).FR, 1))
                IsUndrained = False
                ' For SoilType 1, mode 0 forces drained (Su shown as "-"), mode 1 forces undrained
                ' (φ' = 0, c' shown as "-"), and mode 2 follows each soil's own IsUndrained flag.
                ' Other types show " - " for Su and get no suffix.
                Select Case Soils(RCc%).SoilType
                    Case 1
                        Select Case Staging(0).S(MyN).UndrainedAnalysis
                            Case 0
                                ClayStrengthColumnName = " (DR.)"
                                SoilRock$ = CStr(Math.Round(Soils(RCc%).FR, 1))
                                SUclay$ = "-"
                            Case 1
                                ClayStrengthColumnName = " (UND.)"
                                SoilRock$ = CStr(0)
                                FRc$ = "-"
                                IsUndrained = True
                            Case 2
                                If Soils(RCc%).IsUndrained Then
                                    SoilRock$ = CStr(0)
                                    ClayStrengthColumnName = " (UND.)"
                                    FRc$ = "-"
                                    IsUndrained = True
                                Else
                                    ClayStrengthColumnName = " (DR.)"
                                End If
                        End Select
                    Case Else
                        ClayStrengthColumnName = " "
                        SUclay = " - "
                End Select
                ' Rock replaces the c' and φ' cells with model labels, independent of the
                ' drained/undrained choice made above.
                If Soils(RCc%).SoilType = 5 Then 'REMOVE DR UND SWITCH FOR ROCK
                    Select Case Soils(RCc%).RockStrengthModel
                        Case 1  'HB
                            SoilRock = "HB"
                            FRc = "mb, s"
                        Case 2, 3
                            FRc = "GSI"
                            SoilRock = "HB"
                    End Select
                End If
                ' With springs on and no slope stability, type-1 soils blank both c' and φ'.
                If UseSprings And Not (Staging(0).S(MyN).AnalyzeSlopeStability) And Soils(RCc%).SoilType = 1 Then FRc = " - " : SoilRock = " - "
                ' Without springs, undrained type-1 soils whose Su grows with stress show start +
                ' slope·σ'vo < cap. Example: SuStart 20, slope 0.25, Su 100 gives "20+0.25σ'vo
                ' <100".
                If UseSprings1 = False Then

                    If Soils(RCc%).SoilType = 1 And IsUndrained Then
                        If Soils(RCc%).UseClaySVEslope Then
                            SUclay = CStr(Math.Round(Soils(RCc%).SuStart, decPlaces)) + "+" + CStr(Math.Round(Soils(RCc%).fClaySVEslope, 3)) + Mod_Math.GREEK_Sigma + "'vo <" + CStr(Math.Round(Soils(RCc%).Su, decPlaces))
                        End If
                    End If
                End If

                MySR(0, colHeader) = Soils(RCc%).Name + ClayStrengthColumnName
                MySR(1, colHeader) = CStr(Math.Round(Soils(RCc%).gt, 2))
                MySR(2, colHeader) = FRc
                MySR(3, colHeader) = SUclay
                MySR(4, colHeader) = SoilRock

            Next i1%
            Dim MyRI As Integer
            'check if we need to print ROCK
            MyR = 5  'row number
            If DrawRock Then
                rowCounter = 0
                MySR(MyR, rowCounter) = "Qu" : MySR(MyR + 1, rowCounter) = "GSI" : MySR(MyR + 2, rowCounter) = Mod_Math.GREEK_Sigma + ".ci" : MySR(MyR + 3, rowCounter) = "mi" : MySR(MyR + 4, rowCounter) = "mb" : MySR(MyR + 5, rowCounter) = "s"
                rowCounter = 1
                MySR(MyR, rowCounter) = "(" + ProjectInfo.UnitS + ")" : MySR(MyR + 1, rowCounter) = "-" : MySR(MyR + 2, rowCounter) = "(" + ProjectInfo.UnitS + ")" : MySR(MyR + 3, rowCounter) = "-" : MySR(MyR + 4, rowCounter) = "-" : MySR(MyR + 5, rowCounter) = "-"
                For i1 = 0 To LayerIDlist.Count - 1
                    colHeader% = i1% + 2
                    RCc% = LayerIDlist(i1)
                    ' Columns for non-rock soils are blanked so the rock rows stay aligned.
                    If Soils(RCc%).SoilType = 5 Then
                        MySR(MyR, colHeader) = CStr(Soils(RCc%).RockQu)
                        MySR(MyR + 1, colHeader) = CStr(Soils(RCc%).GSI)
                        MySR(MyR + 2, colHeader) = CStr(Soils(RCc%).sci)
                        MySR(MyR + 3, colHeader) = CStr(Soils(RCc%).mi)
                        Select Case Soils(RCc%).RockStrengthModel
                            Case 1
                                MySR(MyR + 4, colHeader) = CStr(Soils(RCc%).m_HB)
                                MySR(MyR + 5, colHeader) = CStr(Soils(RCc%).s_HB)
                            Case Else
                                MySR(MyR + 4, colHeader) = " "
                                MySR(MyR + 5, colHeader) = " "
                        End Select
                    Else
                        MySR(MyR, colHeader) = " "
                        MySR(MyR + 1, colHeader) = " "
                        MySR(MyR + 2, colHeader) = " "
                        MySR(MyR + 3, colHeader) = " "
                        MySR(MyR + 4, colHeader) = " "
                        MySR(MyR + 5, colHeader) = " "
                    End If
                Next i1%
                MyR = 11
            End If
            ' MyRI fixes the spring block's first row, so each soil column restarts at the same
            ' row.
            MyRI = MyR
            Dim Gstring1 As String = " "
            If UseSprings Then
                rowCounter = 0
                MySR(MyR, rowCounter) = "ɸCV" : MySR(MyR + 1, rowCounter) = "ɸPK" : MySR(MyR + 2, rowCounter) = "Elastic param."
                rowCounter = 1
                MySR(MyR, rowCounter) = "(deg)" : MySR(MyR + 1, rowCounter) = "(deg)" : MySR(MyR + 2, rowCounter) = "E= " + ProjectInfo.UnitS + ", Kvc= " + ProjectInfo.UnitF + "/" + ProjectInfo.UnitL + "3"
                For i1 As Integer = 0 To LayerIDlist.Count - 1
                    MyR = MyRI
                    colHeader% = i1% + 2
                    RCc% = LayerIDlist(i1)
                    With Soils(RCc%)
                        ' φcv and φpeak are shown only for SoilType 1.
                        If Soils(RCc%).SoilType = 1 Then
                            MySR(MyR, colHeader) = CStr(Math.Round(Soils(RCc%).FRcv, 1))
                            MySR(MyR + 1, colHeader) = CStr(Math.Round(Soils(RCc%).FRpeak, 1))
                        Else
                            MySR(MyR, colHeader) = "-" 'not a clay !!
                            MySR(MyR + 1, colHeader) = "-"
                        End If
                        Gstring1 = " "
                        ' Model selects which elastic parameters are printed; any other model
                        ' leaves a blank cell.
                        Select Case Soils(RCc%).Model
                            Case 0
                                Gstring1 = "E= " + CStr(Math.Round(Soils(RCc%).E, 0)) + ", rEur= " + CStr(Math.Round(Soils(RCc%).rEur, 1))
                            Case 1
                                Gstring1 = "E= " + CStr(Math.Round(Soils(RCc%).E, 0)) + ", rEur=" + CStr(Math.Round(Soils(RCc%).rEur, 1)) + " e= " + CStr(Math.Round(Soils(RCc%).m, 3))
                            Case 2
                                Gstring1 = "kvc= " + CStr(Math.Round(Soils(RCc%).f, 0)) + ", rkur= " + CStr(Math.Round(Soils(RCc%).rKur, 1))
                            Case 3
                                Gstring1 = "Eu= " + CStr(Math.Round(Soils(RCc%).Eu, 0)) + " " + ProjectInfo.UnitS
                        End Select
                        MySR(MyR + 2, colHeader) = Gstring1
                    End With
                Next i1%
                NrtRow = 8
                ' Moves past the three spring rows so the nail block follows them; with no rock
                ' and no springs the nail block occupies rows 5 to 7.
                MyR = MyRI + 3
                MyRI = MyR
            End If
            If DrawUndrainedParam Then
                rowCounter = 0
                MySR(MyR, rowCounter) = "Pl" : MySR(MyR + 1, rowCounter) = "kS.Nails" : MySR(MyR + 2, rowCounter) = "qS.Nails"
                rowCounter = 1
                MySR(MyR, rowCounter) = "(" + ProjectInfo.UnitE + ")" : MySR(MyR + 1, rowCounter) = "(" + ProjectInfo.UnitS + ")" : MySR(MyR + 2, rowCounter) = "(" + ProjectInfo.UnitQ + ")"
                For i1 = 0 To LayerIDlist.Count - 1
                    MyR = MyRI
                    colHeader = i1% + 2
                    RCc% = LayerIDlist(i1)
                    With Soils(RCc%)
                        MySR(MyR, colHeader) = CStr(Math.Round(Soils(RCc%).PL, 1))
                        MySR(MyR + 1, colHeader) = CStr(Math.Round(Soils(RCc%).Ks_Nails, 1))
                        MySR(MyR + 2, colHeader) = CStr(Math.Round(Soils(RCc%).BondNails, ProjectInfo.RoundF))
                    End With
                Next i1%
            End If
            ' Draws the grid under the title "Soil properties" at the stored custom position. The
            ' font and brushes created here are disposed afterwards.
            MODgraphs.DrawTableGR(g, True, 0, 0, 1, MyXo, MyZo, MySR, False, "Soil properties", 6, 300, MyFont, MyFont7R, True, MyBrush, MyFcolor, Me.CustomSoilLineTablePosition)
            MyFont7R.Dispose()
            For Each b As Brush In MyBrush
                If b IsNot Nothing Then b.Dispose()
            Next
        End Sub
        Public Sub SetTableOfCoordinates(ByRef S As String(,), ByRef ST As Stage, ByRef SIDE As Integer)
            ' SIDE values of 0 or less select the left surface; any positive value selects the
            ' right.
            If SIDE <= 0 Then SetTableFromSurface(S, ST.SurfaceL) Else SetTableFromSurface(S, ST.SurfaceR)
        End Sub
        ''' <summary>
        ''' S(column, row) with three columns (#, x, El.). Row 0 is the header and point i goes in
        ''' row i+1; four points give ReDim S(2, 4). An empty array yields the header only.
        ''' </summary>
        Public Sub SetTableFromSurface(ByRef S As String(,), ByRef SP As Dpoint())
            Dim N1 As Integer
            Dim i As Integer
            Dim N2 As Integer
            N1 = SP.GetUpperBound(0) + 1
            ReDim S(2, N1) '3 columns
            S(0, 0) = "#"
            S(1, 0) = "x (" + ProjectInfo.UnitL + ")"
            S(2, 0) = "El. (" + ProjectInfo.UnitL + ")"
            For i = 0 To SP.GetUpperBound(0)
                N2 = i + 1 'row index is i+1
                S(0, N2) = CStr(i)
                S(1, N2) = CStr(Math.Round(SP(i).X, 3))
                S(2, N2) = CStr(Math.Round(SP(i).Y, 3))
            Next i
        End Sub
        '-----------------for all stages
        Sub DrawTipBaseReistance(ByRef g As Graphics, ByVal MyN As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByVal MyI As MODprojectInfo.ProjectInformation, ByVal SCLLOAD As Double, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Font, ByRef IsCalculatedB As Boolean)
            ' The loop bound is inclusive, so Staging(0) through Staging(Wallcount) are each drawn
            ' with their own stage MyN and wall.
            Dim Wallcount As Integer = GetNumberOfWalls()
            For WCnt = 0 To Wallcount
                DrawTipBaseReistance(g, MyN, Xo, Yo, MyG, MyI, SCLLOAD, ShowTransparentB, TranLevel, MyFont, IsCalculatedB, Staging(WCnt).S(MyN), Staging(WCnt).MyWall)
            Next
        End Sub
        '-----------------for one wall
        Sub DrawTipBaseReistance(ByRef g As Graphics, ByVal MyN As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByVal MyI As MODprojectInfo.ProjectInformation, ByVal SCLLOAD As Double, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Font, ByRef IsCalculatedB As Boolean, ByRef ST As Stage, ByRef MyW As WallInstance)
            ' Walls of type 7, uncalculated results and zero tip resistance draw nothing.
            If MyW.WallType = 7 Then Exit Sub
            Dim X1, Y1, thx, ForceScale, AX1, AY1 As Double
            Dim Fbrush As Pen
            Dim N As Double
            If IsCalculatedB = False Then Exit Sub
            If ST.Toe_TipResist = 0.0# Then Exit Sub
            ' Wall centre x and the active bottom elevation are converted to pixels; y is measured
            ' down from Ymax, so higher elevations appear nearer the top.
            X1 = MyW.X + MyW.W / 2.0 'center from left
            Y1 = ST.WallBottomActive
            X1 = Xo + (X1 - MyG.Xmin) * MyG.ScaleX
            Y1 = Yo + (MyG.Ymax - Y1) * MyG.ScaleY
            ' The leader angle is π radians unless DR_Side is 1, in which case it is 0.
            thx = (180.0# / 180) * Math.PI
            If ST.DR_Side = 1 Then thx = 0.0
            Fbrush = New Pen(Color.DarkGreen, 2)

            ' The force is divided by the wall spacing, and the arrow length N·SCLLOAD is capped
            ' at twice the wall width in pixels. Example: 120 / 2 = 60; 60 × 0.5 = 30 px; W 1 ×
            ' ScaleX 10 × 2 = 20, so the arrow is 20 px.
            N = ST.Toe_TipResist / MyW.S
            ForceScale = N * SCLLOAD
            ForceScale = N * SCLLOAD
            ForceScale = Math.Min(ForceScale, 2 * MyW.W * MyG.ScaleX)
            AX1 = X1
            AY1 = Y1
            ' Starts the leader 7 pixels below the wall bottom.
            AY1 += 7
            MODgraphs.DrawLeader(g, AX1, AY1, ForceScale, thx, 10, 0, CStr(Math.Round(N, 2)) + " " + ProjectInfo.UnitWL, Fbrush, MyFont)
            Fbrush.Dispose()
        End Sub
        ''' <summary>
        ''' Resolves the model, results, solutions, engine and mesh folders, builds and runs the FEM
        ''' model, then imports the results and passes them through the design section. Each
        ''' post-processing call reads what the earlier ones placed in DS, so their order matters.
        ''' IsCalculated is set only after every step has returned.
        ''' </summary>
        Sub PerformFEM(ByRef NDES As Integer, ByRef DS As DesignSection, ByRef MySL As List(Of MODsoils.Soil), ByRef MyScratch As MOD_ScratchWriter.ScratchWriter)
            Dim femFolder As String
            Dim resultFolder As String
            Dim solutionsFolder As String
            Dim mshFolder As String
            Dim gmshFolder As String
            Dim iON As Boolean
            Dim DoLoading As Boolean
            'make sure folder structures for results, solutions and scripts exist
            iON = True ' true means allow 2+ calculations to be performed for the same stage for SF
            'FIRST RUN
            femFolder = FEMgetModelFolder(NDES)
            resultFolder = FEMgetRegultsFolder(NDES)
            solutionsFolder = FEMgetSolutionsFolder(NDES)
            mshFolder = FEMgetEngineFolder()
            gmshFolder = FEMgetGmshFolder()
            DoLoading = True
            'CAREFUL THIS IS SPECIAL:
            If DS.RunFromLastStage = True Then
                DoLoading = False
            End If
            If DoLoading Then FEMclearAndCreateResultFolders(NDES)
            'make the finite element model
            femInteractorSYS = New systematicInteractor(DS, MySL, 1, ProjectInfo.Left, ProjectInfo.Right, ProjectInfo.Bottom, ProjectInfo.Top, MeshDiscritization)

            femInteractorSYS.GenerateFEMSystemPlastic(gmshFolder, True)
            femInteractorSYS.RecordModel(femFolder)
            femInteractorSYS.RunAnalysis(NDES, solutionsFolder, femFolder, resultFolder, DS, mshFolder, AlgorithmicMethod, FEMcombinealgorithms, False, DS.RunFromLastStage)

            'READ DATA FROM THE FILES AND PLACE THEM IN SYSTEM STRUCTURES
            femInteractorSYS.ImportData(resultFolder, NDES, DS) 'read all the results form FEM and place them in data files
            FEMresultPlotter.importData(resultFolder, NDES, StageCur, DS, True)
            DS.AdjustMomentShearSupportFEM() 'MOMENT AND SHEAR
            DS.SetLeftRightMomentsFEMslabs()
            DS.AdjustWallSupportResultsForSafetyFactorAllStages(True)
            DS.PlaceNetWaterPressures() 'FOR STRESSES
            DS.PassSupportElementAxialForcesFromFEM() 'AXIAL PLATE
            DS.PassSupportPileAxialForcesFromFEM() 'AXIAL PILES
            DS.FEMpassAnalysisResultsTXTtoScratchFile(resultFolder, "AnalysisReport.txt", MyScratch)
            DS.SetWavePressuresAllStages(Project3D)
            DS.SetSegmentalJointResultsForAllTunnels(Project3D)
            MOD_SegmentalJointCalculator.SegmentalJointCalculator.CalculateStressesForAllStagesForAllTunnelInstances(DS.TunnelInstances, Nothing, DS.ProjectInfo)
            DS.SetTBMsegmentalOtherChecksForAllTunnels(Project3D)
            DS.FEM_RTWALL_MOMENTSBELOWSTEM_ADJUST()

            IsCalculated = True
        End Sub
    End Class

End Module

End Namespace
