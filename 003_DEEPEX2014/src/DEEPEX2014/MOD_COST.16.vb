Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.Linq

Namespace DEEPEX2014
Partial Module MOD_COST
    ''' <summary>
    ''' Fills S as a table for one stage: the first index is the column (0 Item, 1 Unit, 2 Quantity,
    ''' 3 Material, 4 Installation, 5 Total) and the second is the row. Rows 0 and 1 are headers,
    ''' item rows follow for the wall type, and the last row holds the wall totals.
    ''' </summary>
    Public Sub Cost_PrepareWallCostTable(ByRef S(,) As String, ByRef MyN As Integer, ByRef SC As StageCost, ByRef C As COST, ByRef MyW As MOD_Walls.Wall, ByRef MyI As MODprojectInfo.ProjectInformation)
        Dim I As Integer
        Dim j0 As Integer
        'array definition
        ReDim S(5, 10)
        Dim Ul, Ub, Unb, Ug As String
        Dim Us, Utim As String
        ' UnitSystem 1 selects imperial units and any other value selects metric. Weights are in
        ' tons in both systems.
        Select Case MyI.UnitSystem
            Case 1 'IMPERIAL
                Ul = "ft2"
                ' Volume rows use cubic yards in imperial units, while Unb holds cubic feet.
                Ub = "C.Y."
                Unb = "ft3"
                Us = "ft"
                Utim = "Tons"
            Case Else			'international
                Ul = "m2"
                Ub = "m3"
                Unb = "m3"
                Us = "m"
                Utim = "Tons"
        End Select
        S(0, 0) = "Item"
        S(1, 0) = "Unit"
        S(2, 0) = "Quantity"
        S(3, 0) = "Material"
        S(4, 0) = "Installation"
        S(5, 0) = "Total"
        ' Row 1 carries the unit and currency subheaders, so the first item row is row 2.
        j0 = 1
        S(0, j0) = "Description"
        S(1, j0) = " - "
        S(2, j0) = " "
        S(3, j0) = "Cost (" & C.CUR.DES & ")"
        S(4, j0) = "Cost (" & C.CUR.DES & ")"
        S(5, j0) = "Cost (" & C.CUR.DES & ")"
        'SELECT THE RIGHT WALL TYPE THEN INPUT DATA
        Select Case MyW.WallType
            Case Is = 0 'soldier piles *****************************************************************************************************
                j0 += 1
                S(0, j0) = "Soldier piles"
                ' If Beam or its DES cannot be read, the exception is swallowed and the label
                ' stays "Soldier piles" without the beam description.
                Try
                    S(0, j0) = S(0, j0) & MyW.Beam.DES
                Catch ex As Exception
                End Try
                ' A failure here leaves the label without the length text, but the rest of the row
                ' is still filled.
                Try
                    S(0, j0) = S(0, j0) & " Total Length= " & Math.Round(SC.Qwall_Steel_L, 2) & " " & Us
                Catch ex As Exception
                End Try

                S(1, j0) = Utim
                ' With Option Strict Off the rounded Double is turned into a String using the
                ' current culture, so the decimal separator follows the machine settings.
                S(2, j0) = Math.Round(SC.Qwall_Steel_W, 1) 'volume input in m3 or cft
                S(3, j0) = Math.Round(SC.Cwall_MAT_Steel, 1) 'material cost
                S(4, j0) = Math.Round(SC.Cwall_INST_Steel, 1) 'installation cost
                S(5, j0) = Math.Round(SC.Cwall_MAT_Steel + SC.Cwall_INST_Steel, 1) 'total cost
                'input lagging cost
                j0 += 1
                S(0, j0) = "Lagging"
                S(1, j0) = Ul
                S(2, j0) = Math.Round(SC.Qwall_Lagging_A, 1) 'volume input in m3 or cft
                S(3, j0) = Math.Round(SC.Cwall_MAT_Lagging, 1) 'material cost
                S(4, j0) = Math.Round(SC.Cwall_INST_Lagging, 1) 'installation cost
                S(5, j0) = Math.Round(SC.Cwall_MAT_Lagging + SC.Cwall_INST_Lagging, 1) 'total cost
                'here the additional costs for CAST IN PLACE CONCRETE P-WALL, should be related to subtype.SP_type value: 1
                If C.C_WALL.SP_Type = 1 Then
                    j0 += 1
                    S(0, j0) = "Drilled Piles/Concrete"
                    S(1, j0) = Ub 'cubic yards or cubic meters
                    S(2, j0) = Math.Round(SC.Qwall_Conc_V, 1) 'volume input in m3 or cft
                    S(3, j0) = Math.Round(SC.Cwall_MAT_Conc, 1) 'material cost
                    ' A dash replaces a number, so this column cannot be read back as numeric in
                    ' every row.
                    S(4, j0) = " - " 'installation cost
                    S(5, j0) = Math.Round(SC.Cwall_MAT_Conc + SC.Cwall_INST_Conc, 1) 'total cost
                End If
            Case Is = 1 'sheet pile wall ***************************************************************************************************
                j0 += 1
                S(0, j0) = "Sheet Pile"
                S(1, j0) = Utim
                S(2, j0) = Math.Round(SC.Qwall_Sheet_W, 1) 'volume input in tons
                S(3, j0) = Math.Round(SC.Cwall_MAT_Sheet, 1) 'material cost
                S(4, j0) = Math.Round(SC.Cwall_INST_Sheet, 1) 'installation cost
                S(5, j0) = Math.Round(SC.Cwall_MAT_Sheet + SC.Cwall_INST_Sheet, 1) 'total cost
            Case Is = 2 'secant pile wall **************************************************************************************************
                j0 += 1
                S(0, j0) = "Secant Piles "
                Try
                    S(0, j0) = S(0, j0) & MyW.Beam.DES
                Catch ex As Exception
                End Try

                Try
                    S(0, j0) = S(0, j0) & " Total Length= " & Math.Round(SC.Qwall_Steel_L, 2) & " " & Us
                Catch ex As Exception
                End Try

                S(1, j0) = Utim
                S(2, j0) = Math.Round(SC.Qwall_Steel_W, 1) 'volume input in tons
                S(3, j0) = Math.Round(SC.Cwall_MAT_Steel, 1) 'material cost
                S(4, j0) = Math.Round(SC.Cwall_INST_Steel, 1) 'installation cost
                S(5, j0) = Math.Round(SC.Cwall_MAT_Steel + SC.Cwall_INST_Steel, 1) 'total cost
                'input concrete costs
                j0 += 1
                S(0, j0) = "Concrete"
                S(1, j0) = Ub
                S(2, j0) = Math.Round(SC.Qwall_Conc_V, 1) 'volume input in tons
                S(3, j0) = Math.Round(SC.Cwall_MAT_Conc, 1) 'material cost
                S(4, j0) = " - " 'installation cost
                S(5, j0) = Math.Round(SC.Cwall_MAT_Conc + SC.Cwall_INST_Conc, 1) 'total cost
            Case Is = 3 'secant pile wall with buried sheet piles ************************************************************************
                j0 += 1
                S(0, j0) = "Secant Piles "
                Try
                    S(0, j0) = S(0, j0) & MyW.Beam.DES
                Catch ex As Exception
                End Try

                Try
                    S(0, j0) = S(0, j0) & " Total Length= " & Math.Round(SC.Qwall_Steel_L, 2) & " " & Us
                Catch ex As Exception
                End Try

                S(1, j0) = Utim
                S(2, j0) = Math.Round(SC.Qwall_Steel_W, 1) 'volume input in tons
                S(3, j0) = Math.Round(SC.Cwall_MAT_Steel, 1) 'material cost
                S(4, j0) = Math.Round(SC.Cwall_INST_Steel, 1) 'installation cost
                S(5, j0) = Math.Round(SC.Cwall_MAT_Steel + SC.Cwall_INST_Steel, 1) 'total cost
                'input concrete costs
                j0 += 1
                S(0, j0) = "Concrete"
                S(1, j0) = Ub
                S(2, j0) = Math.Round(SC.Qwall_Conc_V, 1) 'volume input in tons
                S(3, j0) = Math.Round(SC.Cwall_MAT_Conc, 1) 'material cost
                S(4, j0) = " - " 'installation cost
                S(5, j0) = Math.Round(SC.Cwall_MAT_Conc + SC.Cwall_INST_Conc, 1) 'total cost

            Case Is = 4 'DIAPHRAGM WALL*******************************************************************************************************
                'input rebar cost
                j0 += 1
                S(0, j0) = "Steel Reinforcement"
                S(1, j0) = Utim
                S(2, j0) = Math.Round(SC.Qwall_Rebar_W, 1) 'volume input in tons
                S(3, j0) = Math.Round(SC.Cwall_MAT_Rebar, 1) 'material cost
                S(4, j0) = Math.Round(SC.Cwall_INST_Rebar, 1) 'installation cost
                S(5, j0) = Math.Round(SC.Cwall_MAT_Rebar + SC.Cwall_INST_Rebar, 1) 'total cost
                'trench costs (soil)
                j0 += 1
                S(0, j0) = "Trenching in Soil"
                S(1, j0) = Ub
                S(2, j0) = Math.Round(SC.Qwall_Tremie_Vsoil, 1) 'volume input in tons
                S(3, j0) = " - " 'material cost
                ' Math.Round with no digit count rounds to a whole number using
                ' round-half-to-even. Example: 2.5 gives 2 and 3.5 gives 4.
                S(4, j0) = Math.Round(SC.Cwall_INST_TrenchSoil) 'installation cost
                S(5, j0) = Math.Round(SC.Cwall_INST_TrenchSoil) 'total cost
                'trench costs (rock)
                j0 += 1
                S(0, j0) = "Trenching in Rock"
                ' Trenching is priced only as installation, so the material cell is a dash and the
                ' total equals the installation cost.
                S(1, j0) = Ub
                S(2, j0) = Math.Round(SC.Qwall_Tremie_Vrock, 1) 'volume input in tons
                S(3, j0) = " - " 'material cost
                S(4, j0) = Math.Round(SC.Cwall_INST_TrenchRock) 'installation cost
                S(5, j0) = Math.Round(SC.Cwall_INST_TrenchRock) 'total cost
                'input tremie concrete costs
                j0 += 1
                S(0, j0) = "Concrete Tremie Costs"
                S(1, j0) = Ub
                S(2, j0) = Math.Round(SC.Qwall_Tremie_V, 1) 'volume input in tons
                S(3, j0) = Math.Round(SC.Cwall_MAT_Tremie, 1) 'material cost
                S(4, j0) = Math.Round(SC.Cwall_INST_Tremie, 1) 'installation cost
                S(5, j0) = Math.Round(SC.Cwall_MAT_Tremie + SC.Cwall_INST_Tremie, 1) 'total cost

            Case Is = 5 'diaphragm + soldier pile
                j0 += 1
                S(0, j0) = "Soldier Piles "
                Try
                    S(0, j0) = S(0, j0) & MyW.Beam.DES
                Catch ex As Exception
                End Try
                Try
                    S(0, j0) = S(0, j0) & " Total Length= " & Math.Round(SC.Qwall_Steel_L, 2) & " " & Us
                Catch ex As Exception
                End Try

                S(1, j0) = Utim
                S(2, j0) = Math.Round(SC.Qwall_Steel_W, 1) 'volume input in tons
                S(3, j0) = Math.Round(SC.Cwall_MAT_Steel, 1) 'material cost
                S(4, j0) = Math.Round(SC.Cwall_INST_Steel, 1) 'installation cost
                S(5, j0) = Math.Round(SC.Cwall_MAT_Steel + SC.Cwall_INST_Steel, 1) 'total cost
                'input trench costs (soil)
                j0 += 1
                S(0, j0) = "Trenching in Soil"
                S(1, j0) = Ub
                S(2, j0) = Math.Round(SC.Qwall_Tremie_Vsoil, 1) 'volume input in tons
                S(3, j0) = " - " 'material cost
                S(4, j0) = Math.Round(SC.Cwall_INST_TrenchSoil) 'installation cost
                S(5, j0) = Math.Round(SC.Cwall_INST_TrenchSoil) 'total cost
                'input trench costs (rock)
                j0 += 1
                S(0, j0) = "Trenching in Rock"
                S(1, j0) = Ub
                S(2, j0) = Math.Round(SC.Qwall_Tremie_Vrock, 1) 'volume input in tons
                S(3, j0) = " - " 'material cost
                S(4, j0) = Math.Round(SC.Cwall_INST_TrenchRock) 'installation cost
                S(5, j0) = Math.Round(SC.Cwall_INST_TrenchRock) 'total cost
                'input tremie concrete costs
                j0 += 1
                S(0, j0) = "Concrete Tremie Costs"
                S(1, j0) = Ub
                S(2, j0) = Math.Round(SC.Qwall_Tremie_V, 1) 'volume input in tons
                S(3, j0) = Math.Round(SC.Cwall_MAT_Tremie, 1) 'material cost
                S(4, j0) = Math.Round(SC.Cwall_INST_Tremie, 1) 'installation cost
                S(5, j0) = Math.Round(SC.Cwall_MAT_Tremie + SC.Cwall_INST_Tremie, 1) 'total cost
        End Select
        ' This row is written after the Select, so it is always present whatever the wall type.
        j0 += 1
        S(0, j0) = "Total Wall Costs"
        S(1, j0) = " - "
        S(2, j0) = " - "
        ' The material total is rounded to a whole number, while the installation and overall
        ' totals keep one decimal.
        S(3, j0) = Math.Round(SC.Cwall_MAT)
        S(4, j0) = Math.Round(SC.Cwall_INST, 1)
        S(5, j0) = Math.Round(SC.Cwall, 1)
        ' ReDim Preserve can only resize the last dimension, which is why rows sit on the second
        ' index. Trimming to j0 drops the unused rows, so UBound(S, 2) is the totals row. Example:
        ' wall type 4 ends with j0 = 6, so S becomes (5, 6).
        ReDim Preserve S(5, j0)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Builds the stage comparison table: the first index is the quantity row (0 to 32) and the
    ''' second is the column. Column 0 holds labels, column 1 holds units, and each stage fills one
    ''' column from 2 on. Example: 3 stages gives NumeCol = 2 and S(32, 4).
    ''' </summary>
    Public Sub Cost_PrepareWallCostTableDetailed(ByRef S(,) As String, ByRef ST As List(Of MOD_StageClass.Stage), ByRef C As COST, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef OptUseShortDES As Boolean)
        'S Is the destination table
        'ST Is the list of stages
        'C Is the list of costs
        'MyI Is the info used to convert in imperial units if required
        Dim NumeCol As Integer = ST.Count - 1  'number of stages
        'array definition
        ReDim S(32, NumeCol + 2)
        Dim Ucur As String = "(" & C.CUR.DES & ")"  'money
        Dim Ul, Ub, Unb, Ug As String
        Dim Us, Utim As String
        Select Case MyI.UnitSystem
            Case 1 'IMPERIAL
                Ul = "(ft2)"
                Ub = "(C.Y.)"
                Unb = "(ft3)"
                Us = "(ft)"
                Utim = "(Tons)"
            Case Else			'international
                Ul = "(m2)"
                Ub = "(m3)"
                Unb = "(m3)"
                Us = "(m)"
                Utim = "(Tons)"
        End Select
        Dim jj As Integer
        jj = 0
        S(0, jj) = " " 'BLANK
        ' Row labels are long or short depending on OptUseShortDES. Only the text changes, so rows
        ' keep the same meaning in both modes.
        If (OptUseShortDES = False) Then
            'use long descriptions
            S(1, jj) = "Total wall cost"
            S(2, jj) = "Total MAT cost"
            S(3, jj) = "Total INST cost"
            S(4, jj) = "Steel pile length"
            S(5, jj) = "Steel pile weight"
            S(6, jj) = "Steel MAT cost"
            S(7, jj) = "Steel INST cost"
            S(8, jj) = "Steel TOTAL cost"
            S(9, jj) = "Concrete volume"
            S(10, jj) = "Concrete MAT cost"
            S(11, jj) = "Concrete INST cost"
            S(12, jj) = "Concrete total cost"
            S(13, jj) = "Lagging area"
            S(14, jj) = "Lagging material cost"
            S(15, jj) = "Lagging install cost"
            S(16, jj) = "Lagging total cost"
            S(17, jj) = "Sheet pile weight"
            S(18, jj) = "Sheet pile MAT cost"
            S(19, jj) = "Sheet pile INST cost"
            S(20, jj) = "Sheet pile TOTAL cost"
            S(21, jj) = "Rebar weight"
            S(22, jj) = "Rebar MAT cost"
            S(23, jj) = "Rebar INST cost"
            S(24, jj) = "Rebar TOTAL cost"
            S(25, jj) = "Trench soil volume"
            S(26, jj) = "Trench soil cost"
            S(27, jj) = "Trench rock volume"
            S(28, jj) = "Trench rock cost"
            S(29, jj) = "Tremie concrete volume"
            S(30, jj) = "Tremie MAT cost"
            S(31, jj) = "Tremie INST cost"
            S(32, jj) = "Tremie TOTAL cost"
        Else
            'use short descriptions
            S(1, jj) = "Total"
            S(2, jj) = "Total MAT"
            S(3, jj) = "Total INST"
            S(4, jj) = "Steel L"
            S(5, jj) = "Steel W"
            S(6, jj) = "Steel MAT"
            S(7, jj) = "Steel INST"
            S(8, jj) = "Steel TOTAL"
            S(9, jj) = "Conc. C"
            S(10, jj) = "Conc. MAT"
            S(11, jj) = "Conc.INST "
            S(12, jj) = "Conc. TOTAL"
            S(13, jj) = "Lagging A"
            S(14, jj) = "Lagging MAT"
            S(15, jj) = "Lagging INST"
            S(16, jj) = "Lagging TOTAL"
            S(17, jj) = "Sheets W"
            S(18, jj) = "Sheets MAT"
            S(19, jj) = "Sheets INST"
            S(20, jj) = "Sheets TOTAL"
            S(21, jj) = "Rebar W"
            S(22, jj) = "Rebar MAT"
            S(23, jj) = "Rebar INST"
            S(24, jj) = "Rebar TOTAL"
            S(25, jj) = "Trench soil V"
            S(26, jj) = "Trench soil"
            S(27, jj) = "Trench rock V"
            S(28, jj) = "Trench rock "
            S(29, jj) = "Tremie conc. V"
            S(30, jj) = "Tremie MAT"
            S(31, jj) = "Tremie INST"
            S(32, jj) = "Tremie TOTAL"
        End If

        'descriptions/units
        jj = 1
        S(0, jj) = "Stage"
        S(1, jj) = Ucur
        S(2, jj) = Ucur
        S(3, jj) = Ucur
        S(4, jj) = Us
        S(5, jj) = Utim
        S(6, jj) = Ucur
        S(7, jj) = Ucur
        S(8, jj) = Ucur
        S(9, jj) = Ub
        S(10, jj) = Ucur
        S(11, jj) = Ucur
        S(12, jj) = Ucur
        S(13, jj) = Ul
        S(14, jj) = Ucur
        S(15, jj) = Ucur
        S(16, jj) = Ucur
        S(17, jj) = Utim
        S(18, jj) = Ucur
        S(19, jj) = Ucur
        S(20, jj) = Ucur
        S(21, jj) = Utim
        S(22, jj) = Ucur
        S(23, jj) = Ucur
        S(24, jj) = Ucur
        S(25, jj) = Ub
        S(26, jj) = Ucur
        S(27, jj) = Ub
        S(28, jj) = Ucur
        S(29, jj) = Ub
        S(30, jj) = Ucur
        S(31, jj) = Ucur
        S(32, jj) = Ucur
        ' Stage jj is written to column jj + 2, past the label and unit columns.
        For jj = 0 To ST.Count - 1
            'loop for each stage in the project
            'current j colum to fill data in (skipping the header rows filled above)
            S(0, jj + 2) = ST(jj).Name                                    'name tag
            ' Each cell is rounded on its own, and totals are rounded from the unrounded sum, so
            ' the parts shown need not add up to the total. Example: 10.46 + 20.46 shows as 10.5
            ' and 20.5, but the total is 30.9.
            S(1, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall, 0)             'total COST
            S(2, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_MAT, 0)         'total MATERIAL cost
            S(3, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_INST, 0)        'total INSTALLATION cost
            ' Every stage fills all 33 rows whatever its wall type, so quantities that do not
            ' apply show as whatever StageCost holds for them.
            S(4, jj + 2) = Math.Round(ST(jj).Cost_S.Qwall_Steel_L, 1)     'total lenght of steel piles
            S(5, jj + 2) = Math.Round(ST(jj).Cost_S.Qwall_Steel_W, 1)     'total steel pile(s) weight
            S(6, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_MAT_Steel, 1)   'steel piles total material cost PILE(s) ONLY
            S(7, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_INST_Steel, 1)  'steel piles total INSTALLATION cost PILE(s) ONLY
            S(8, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_MAT_Steel + ST(jj).Cost_S.Cwall_INST_Steel, 1) 'steel piles total TOTAL cost  PILE(s) ONLY
            S(9, jj + 2) = Math.Round(ST(jj).Cost_S.Qwall_Conc_V, 1)      'total concrete volume
            S(10, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_MAT_Conc, 1)   'concrete piles total material cost PILE(s) ONLY
            S(11, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_INST_Conc, 1)  'concrete piles total INST cost PILE(s) ONLY
            S(12, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_MAT_Conc + ST(jj).Cost_S.Cwall_INST_Conc, 1) 'concrete piles total cost  PILE(s) ONLY
            S(13, jj + 2) = Math.Round(ST(jj).Cost_S.Qwall_Lagging_A, 1)  'lagging area
            ' Rounding differs between rows, some to whole units and some to one decimal.
            S(14, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_MAT_Lagging, 0)  'lagging MAT cost
            S(15, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_INST_Lagging, 1) 'lagging inst cost
            S(16, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_MAT_Lagging + ST(jj).Cost_S.Cwall_INST_Lagging, 1) 'lagging TOT cost
            S(17, jj + 2) = Math.Round(ST(jj).Cost_S.Qwall_Sheet_W, 1)    'total steel sheet weight
            S(18, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_MAT_Sheet, 0)  'sheet MAT cost
            S(19, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_INST_Sheet, 0)  'sheet INSTALLATION cost
            S(20, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_MAT_Sheet + ST(jj).Cost_S.Cwall_INST_Sheet, 1) 'total cost
            S(21, jj + 2) = Math.Round(ST(jj).Cost_S.Qwall_Rebar_W, 1)    'total rebar weight
            S(22, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_MAT_Rebar, 0)  'rebar MAT cost
            S(23, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_INST_Rebar, 0) 'rebar INST cost
            S(24, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_MAT_Rebar + ST(jj).Cost_S.Cwall_INST_Rebar, 1) 'rebar total TOT cost
            S(25, jj + 2) = Math.Round(ST(jj).Cost_S.Qwall_Tremie_Vsoil, 1) 'Tremie soil volume
            S(26, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_INST_TrenchSoil, 0)  'tremie soil total cost
            S(27, jj + 2) = Math.Round(ST(jj).Cost_S.Qwall_Tremie_Vrock, 1) 'Tremie rock volume
            S(28, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_INST_TrenchRock, 0)  'tremie rock total cost
            S(29, jj + 2) = Math.Round(ST(jj).Cost_S.Qwall_Tremie_V, 1)   'tremie concrete volume
            S(30, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_MAT_Tremie, 0)   'tremie concrete MAT cost
            S(31, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_INST_Tremie, 1)   'tremie concrete INSTALLATION cost
            S(32, jj + 2) = Math.Round(ST(jj).Cost_S.Cwall_MAT_Tremie + ST(jj).Cost_S.Cwall_INST_Tremie, 0)   'tremie concrete total TOT cost
        Next
    End Sub
    ''' <summary>
    ''' Draws the support cost table for stage MyN at MyXo, MyYo on target. The table array starts
    ''' empty and is filled by Cost_PrepareSupportCostTable before drawing.
    ''' </summary>
    Public Sub Draw_SupportCostTable(ByRef target As Object, ByRef MyN As Integer, ByRef SC As StageCost, ByRef C As COST, ByVal MyXo As Integer, ByVal MyYo As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)
        Dim I As Integer
        Dim J As Integer
        Dim J0 As Integer
        Dim S(,) As String

        ' The title carries the stage number. Example: MyN = 3 gives "Support Costs Stage 3".
        Dim T As String = "Support Costs Stage " & MyN
        Cost_PrepareSupportCostTable(S, MyN, SC, C, MyI)

        ' S must be filled by the call above before this line, because DrawTable takes it as the
        ' cell contents.
        Call MODgraphs.DrawTable(target, MyXo, MyYo, S, True, T, 10)
    End Sub
End Module
End Namespace
