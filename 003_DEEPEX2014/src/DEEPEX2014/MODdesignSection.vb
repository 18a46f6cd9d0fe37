' Builds the two-column assumptions summary for one construction stage of the wall model. Column 0
' holds a row caption and column 1 its value, both as display strings, in Italian when the
' language number is 1 and in English otherwise. The single routine works in two passes over the
' same settings. The first pass only counts how many rows the enabled options need. The second
' re-dimensions the caller's array to that count and fills it row by row, reading shared project
' state (the Staging array, the FE, springs, conventional and right-wall flags, the design codes
' and the load combinations) along with the stage, groundwater and unit objects passed in. Every
' counting condition must stay paired with a filling condition, because the array is sized once
' before any row is written.
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.ModStratigraphy
Imports Elegant.Ui
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_StageStratigraphy
Imports DEEPEX2014.MOD_Earthquake
Imports DEEPEX2014.MOD_TopoPoint
Imports DEEPEX2014.MOD_NewCairn
Imports DEEPEX2014.MOD_SectorProperties
Imports DEEPEX2014.MOD_Geology
Imports DEEPEX2014.MOD_USCS
Imports DEEPEX2014.MOD_Face
Imports DEEPEX2014.MOD_Line
Imports DEEPEX2014.MOD_WallSecton
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MODerosion
Imports DEEPEX2014.MODdrawExcavator
Imports DEEPEX2014.MOD_Base
Imports DEEPEX2014.MODextraDriveForce
Imports DEEPEX2014.MODsoil
Imports DEEPEX2014.MOD_3D_stratigraphy
Imports DEEPEX2014.MODdrawsd
Imports DEEPEX2014.MOD_Anchor
Imports DEEPEX2014.MOD_StagingList
Imports DEEPEX2014.MOD_LoadCombinations
Imports DEEPEX2014.MODSeep
Imports DEEPEX2014.ModElements
Imports DEEPEX2014.MOD_3D_WALL
Imports DEEPEX2014.MODSprings
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_TimberDesign
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
Partial Public Class DesignSection
    ''' <summary>
    ''' Fills S for stage index MyN. S is passed ByRef and is replaced by ReDim with a new array of
    ''' 2 by (byY+1) strings, so anything the caller put in it is lost. Row content comes from ST
    ''' (the stage settings shown for the first wall) and from Staging(n).S(MyN) for per-wall
    ''' options. GWT supplies the water unit weight, MyI supplies the unit labels, and P3 is only
    ''' handed on to GetWallSection. Nothing is returned; the caller reads S, whose second-dimension
    ''' upper bound gives the row count minus one.
    ''' </summary>
    Public Sub Generate_AssumptionsQuickTable(ByRef S(,) As String, ByRef MyN As Integer, ByRef ST As Stage, ByRef GWT As GroundWater, ByRef MyI As ProjectInformation, ByRef MyFont As Drawing.Font, ByRef P3 As Project3D_Deep)
        Dim extCase As String
        Dim myString As String
        Dim TableTITLE As String = ""
        Dim CellString As String = ""
        Dim stextSize As System.Drawing.SizeF
        Dim x As Integer
        Dim y As Integer
        ' byY ends as the upper bound of the row dimension, not the count, hence the start at -1.
        ' If only the two always-present code rows were counted, byY would be -1 + 2 = 1, giving
        ' rows 0 and 1.
        Dim byY As Integer = -1
        Dim S2 As String = ""
        Dim S3 As String = ""
        Dim ST2, ST4 As String
        Dim Eq_PAx As String = ""
        Dim Eq_PAz As String = ""
        Dim Eq_METHOD As String = ""
        Dim Eq_WaterInteraction As String = ""
        Dim Eq_H As String = ""

        Dim extTitle As String = ""
        ' The "-Wedge" suffix is appended to the Drive and Resist captions later, and only when
        ' custom line mode is on and layer lines exist. The first wall's Resist caption can lose
        ' it again, depending on the resist method.
        If UseCustomLineMode Then If LayerLines IsNot Nothing Then extTitle = "-Wedge"
        ' In FE mode two rows are reserved: the "Finite Element" header and the drain-state row.
        ' The two earthquake acceleration rows are counted separately under EQ_Use.
        If UseFE Then byY += 2
        ' Springs mode always writes five rows: the non-linear header, drain state, water, Drive
        ' Ka and Resist Kp.
        If UseSprings Then byY += 5
        ' The strip-load row is tested on the first stage of the first wall (S(0)), not on MyN,
        ' both here and where it is filled.
        If UseSprings Then If Staging(0).S(0).STRIP_UseParatie Then byY += 1
        ' One row per inclined wall. It is skipped when the wall uses the RT option, which matches
        ' the tests in the fill pass.
        If Staging(0).MyWall.UseRT_Wall = False And Staging(0).MyWall.WallIsInclined = True Then byY += 1
        If UseRightWall Then If Staging(1).MyWall.UseRT_Wall = False And Staging(1).MyWall.WallIsInclined = True Then byY += 1
        If UseConventional Then
            ' Conventional mode writes the first-wall header, water, Drive and Resist rows, plus a
            ' drain-state row only when springs are off. That gives 4 rows with springs and 5
            ' without.
            If UseSprings Then byY += 4 Else byY += 5
            ' Any surcharge distribution option of 1 or more produces the "Surcharges method" row
            ' in the conventional block; values below 1 add nothing.
            If OptUseDistributionSurchargeApproachLEM < 1 Then
            Else
                byY += 1
            End If
            ' Counts the first wall's tip-resistance row; the second wall's equivalent is counted
            ' further down.
            If ST.UseBaseResistanceInToeFS Then byY += 1
        End If
        ' Same condition as the "mElastic.Loads" row in the fill pass.
        If ST.mElasticLoads > 1 Or ST.UseElasticityRigidityEquations Then byY += 1
        ' These two wall class indices are the only ones that add the timber code row; the
        ' identical test guards the fill.
        If GetWallSection(0, P3).WallTypeClassIndex = 33 Or GetWallSection(0, P3).WallTypeClassIndex = 42 Then byY += 1
        Dim CCUB As Integer = -1
        Dim mComb As Integer = -1
        ' The stored combination index becomes mComb only if it lies within the LoadCombinations
        ' bounds. Otherwise mComb stays -1 and no combination row is counted or written.
        If UseLoadCombination = True And LoadCombinationIndex >= 0 Then
            Try
                CCUB = LoadCombinations.GetUpperBound(0)
                If LoadCombinationIndex > CCUB Then
                Else
                    mComb = LoadCombinationIndex
                    byY += 1
                End If
            Catch ex As Exception
                CCUB = -1
            End Try

        End If

        ' The second wall in conventional mode always adds its header, Drive and Resist rows. The
        ' passive interaction factor row is added on top when enabled.
        If UseConventional = True And UseRightWall = True Then
            byY += 3
            If ST.UsePassiveInteractionFactor Then byY += 1
        End If
        ' Each of these per-wall options adds rows in the fill pass: 1 for adaptive apparent
        ' pressure shape, 1 for ignored passive, 2 for the two passive slopes, 3 for the
        ' below-grade active pressure and slopes. Each is tested separately for the left stage and
        ' the right wall's stage MyN.
        If UseConventional Then
            If ST.Drive_PressureMethod = 7 Then byY += 1
            If UseRightWall Then
                If Staging(1).S(MyN).Drive_PressureMethod = 7 Then byY += 1
            End If
            If ST.Resist_IgnorePassiveForEmbedmentDepth Then byY += 1
            If ST.Resist_PressureMethod = 5 Then byY += 2
            If ST.DriveType_PressuresBelowGrade = 3 Then byY += 3
            If UseRightWall Then
                If Staging(1).S(MyN).Resist_IgnorePassiveForEmbedmentDepth Then byY += 1
                If Staging(1).S(MyN).Resist_PressureMethod = 5 Then byY += 2
                If Staging(1).S(MyN).DriveType_PressuresBelowGrade = 3 Then byY += 3
            End If
            ' This count reads Staging(0).S(MyN), while the matching row later tests
            ' ST.MinPressureOpts. The totals agree only while both carry the same minimum-pressure
            ' option.
            If Staging(0).S(MyN).MinPressureOpts.Type > 0 Then byY += 1
            If ST.LimitCantileverShear Then byY += 1
            If UseRightWall Then If Staging(1).S(MyN).LimitCantileverShear Then byY += 1
        End If
        ' The verticality tolerance row exists only for a circular-shape springs model with a
        ' single wall and hoop action not ignored; the fill uses the same nested tests.
        If UseSprings = True Then
            If ShapeType = 2 Then
                If UseRightWall = False Then
                    If IgnoreWallHoopAction = False Then byY += 1
                End If
            End If
        End If
        ' The loop bound includes GetNumberOfWalls(). One row is counted for every included
        ' compaction entry on every wall, matching the loop that writes them.
        For n = 0 To GetNumberOfWalls()
            If Staging(n).S(MyN).RollerCompact.Count > 0 Then
                For j = 0 To Staging(n).S(MyN).RollerCompact.Count - 1
                    If Staging(n).S(MyN).RollerCompact(j).Include Then byY += 1
                Next
            End If
        Next
        ' Earthquake rows: five outside FE (ax, az, method, water, height) and two inside FE (ax,
        ' az only).
        If ST.EQ_Use = True Then

            If UseFE = False Then byY += 5 Else byY += 2
            ' getting EQ angles
            Eq_PAx = System.Math.Round(ST.EQ_ax, 3)
            Eq_PAz = System.Math.Round(ST.EQ_ay, 3)
            ' Method, water and height labels are built only outside FE, because the FE block
            ' prints just the two accelerations.
            If UseFE = False Then ' not used in FE anyway
                If ST.EQ_WallIsRigid = False Then

                    ' Maps the seismic method index to a label, some with parameters. For example,
                    ' method 0 with EQ_B = 0.5 gives "Semirigid, B= 0.5", and method 5 with a
                    ' custom trapezoid at 40 gives "Mononobe(Top 40%)". Indices outside 0 to 8
                    ' leave the label empty.
                    Select Case ST.EQ_METHOD
                        Case 0
                            Eq_METHOD = "Semirigid"
                            Eq_METHOD = Eq_METHOD & ", B= " & System.Math.Round(ST.EQ_B, 3)

                        Case 1
                            Eq_METHOD = "Richards-Shi"
                        Case 2
                            Eq_METHOD = "Building code"
                            If LangNumber = 1 Then Eq_METHOD = "Normativa"
                        Case 3
                            Eq_METHOD = "User"
                        Case 4
                            Eq_METHOD = "Wood-Auto"
                            If UseSprings Then Eq_METHOD = Eq_METHOD & ", Ru= " & System.Math.Round(ST.EQ_Ru, 3)
                        Case 5
                            Eq_METHOD = "Mononobe"
                            If ST.EQ_UseCustomTrapezoid Then Eq_METHOD = Eq_METHOD & "(Top " & System.Math.Round(ST.EQ_TrapTopPercent, 2) & "%)"
                        Case 6
                            Eq_METHOD = "Wood-Manual"
                            If UseSprings Then Eq_METHOD = Eq_METHOD & ", Ru= " & System.Math.Round(ST.EQ_Ru, 3)
                        Case 7
                            Eq_METHOD = "Custom"
                        Case 8
                            Eq_METHOD = "Machairas-Iskander"
                    End Select
                    ' When the reduction method flag is 1, ", R= " plus a code label is appended.
                    ' Only code index 1 maps to "ITA 08"; indices 0 and 2 keep "None".
                    If ST.EQ_Rmethod = 1 Then ' not used in FE anyway
                        extCase = "None"
                        Select Case ST.EQ_CodeIndex
                            Case 0
                            Case 1
                                extCase = "ITA 08"
                            Case 2
                        End Select
                        Eq_METHOD = Eq_METHOD & ", R= " & extCase
                    End If
                Else
                    ' A rigid wall replaces the whole method label, so neither the method nor the
                    ' R suffix appears.
                    Eq_METHOD = "Rigid (Wall)"
                    If LangNumber = 1 Then Eq_METHOD = "Paratia rigida"
                End If
                ' STRING TYPE OF k!
                Select Case ST.EQ_kFlag
                    ' Water interaction label from EQ_kFlag: -1 automatic, 0 impervious, 1
                    ' pervious. Any other value leaves it empty before the optional suffix.
                    Case -1
                        Eq_WaterInteraction = "Automatic EC8"
                        If LangNumber = 1 Then Eq_WaterInteraction = "Automatico EC8"
                    Case 0
                        Eq_WaterInteraction = "Impervious"
                        If LangNumber = 1 Then Eq_WaterInteraction = "Impervio"
                    Case 1
                        Eq_WaterInteraction = "Pervious"
                        If LangNumber = 1 Then Eq_WaterInteraction = "Pervio"
                End Select
                ' The suffix is appended even if the label above stayed empty.
                If ST.EQ_IgnoreFreeWaterHydrodynamic Then Eq_WaterInteraction = Eq_WaterInteraction & " (Westegaard Ignore)"
                ' Chooses which height the seismic thrust is referred to, excavation or wall, in
                ' the selected language.
                If ST.EQ_Hexc Then
                    Eq_H = "H excavation"
                    If LangNumber = 1 Then Eq_H = "H scavo"
                Else
                    Eq_H = "H wall"
                    If LangNumber = 1 Then Eq_H = "H paratia"
                End If

            End If
        End If
        ' The concrete and steel code rows are always written, whatever the analysis mode.
        byY += 2
        ' The excavation shape row appears for any non-zero shape type; a value without a label
        ' prints "N/A".
        If ShapeType <> 0 Then byY += 1
        ' Adhesion rows require undrained analysis on the first wall's stage. For the second wall
        ' the code still tests Staging(0)'s undrained state but that wall's own adhesion and Ka/Kp
        ' flags, the same as in the fill near the end.
        If UseConventional = True Then
            If Staging(0).S(MyN).UndrainedAnalysis >= 1 Then
                If Staging(0).MyWall.adhesionPerSu > 0 Then
                    If Staging(0).S(MyN).UseWallKaC = True Or Staging(0).S(MyN).UseWallKpC = True Then
                        byY += 1
                    End If
                End If
                If UseRightWall = True Then
                    If Staging(1).MyWall.adhesionPerSu > 0 Then
                        If Staging(1).S(MyN).UseWallKaC = True Or Staging(1).S(MyN).UseWallKpC = True Then
                            byY += 1
                        End If
                    End If
                End If
            End If
            ' Counts the second wall's tip-resistance row, written inside the second-wall block.
            If UseRightWall = True Then If Staging(1).S(MyN).UseBaseResistanceInToeFS Then byY += 1
            ' CALTRANS analysis (type 3) adds a negative-moment row only for a positive percent
            ' when the wL² option is off, and always adds the clear-spans row when it is on. The
            ' top-strut multiplier adds one more row.
            If ST.WallBeamAnalysisType = 3 Then
                If ST.CALTRANS_Settings.OptModifyWL2 = False Then
                    If ST.WallBeam_NegativeMomentPercent > 0 Then byY += 1
                Else
                    byY += 1
                End If
                If ST.CALTRANS_Settings.MultiplyTopStrutForce Then byY += 1
            End If
        End If
        ' From here on, every y += 1 must correspond to one counted byY increment above. A written
        ' row without a count runs past the array bound, and a counted row that is never written
        ' stays Nothing.
        ReDim S(1, byY) ' 1 COLUMN for TITLES 1 column for VALUES
        S2 = "Water"
        If ModMain.LangNumber = 1 Then S2 = "Acqua"
        ' Shared water caption. For example, g = 62.4 gives "Water γ= 62.4 " followed by the
        ' density unit label, plus " (no net)" when the net water force method is off.
        S2 = S2 & " " & GREEK_GAMMA & "= " & System.Math.Round(GWT.g, 3) & " " & MyI.UnitDS
        If ST.UseNetWaterForceMethod = False Then S2 += " (no net)"
        S3 = ""
        ' S3 holds the water mode label reused by the springs and conventional water rows. Modes 1
        ' to 4 have a lining variant, and any unmapped mode leaves S3 empty.
        Select Case ST.Water.Mode
            Case 1
                If ModMain.LangNumber = 1 Then
                    S3 = "Idrostatico"
                    If ST.Water.UseLining = True Then S3 = "Idrost.+tampone"
                Else
                    S3 = "Hydrostatic"
                    If ST.Water.UseLining = True Then S3 = "Hydrost.+lining"
                End If
            Case 2
                If ModMain.LangNumber = 1 Then
                    S3 = "Flusso 1D"
                    If ST.Water.UseLining = True Then S3 = "No flusso, usare tampone"
                Else
                    S3 = "Simple flow"
                    If ST.Water.UseLining = True Then S3 = "No flow, lining used."
                End If
            Case 3
                If ModMain.LangNumber = 1 Then
                    S3 = "Flownet"
                    If ST.Water.UseLining = True Then S3 = "Flownet (no tampone in an. classica)"
                Else
                    S3 = "Flownet"
                    If ST.Water.UseLining = True Then S3 = "Flownet (No lining-classic)"
                End If
            Case 4
                If ModMain.LangNumber = 1 Then
                    S3 = "Pressioni utente"
                    If ST.Water.UseLining = True Then S3 = "Press. utente, tampone"
                Else
                    S3 = "User-Tab"
                    If ST.Water.UseLining = True Then S3 = "User press., lining"
                End If
            Case 5
                S3 = "Balanced"
            Case 6
                S3 = "Balanced+T (DB33/T 1008-2014)"
            Case 7
                S3 = "Unconfined flow"
            Case 8
                S3 = "Transient " & System.Math.Round(ST.Water.TransientDuration, 3) & " days"
        End Select
        ' y is the index of the last written row, so each block increments it before writing to
        ' columns 0 and 1.
        y = -1
        ' The shape row starts as "N/A" and is then refined. A box shape reports its length
        ' rounded to 2 decimals with the length unit.
        If ShapeType <> 0 Then ' ADDING NEW ROW
            y += 1
            S(0, y) = "Excavation shape"
            S(1, y) = "N/A"
            Select Case ShapeType
                Case 1
                    S(1, y) = "Box, L= " & System.Math.Round(ExcavationLength, 2) & ProjectInfo.UnitL
                Case 2
                    S(1, y) = "Circular"
                Case 3
                    S(1, y) = "Corner"

            End Select
            If UseSprings = True Then
                If ShapeType = 2 Then
                    If UseRightWall = False Then
                        If IgnoreWallHoopAction = False Then
                            y += 1
                            S(0, y) = "Verticality tolerance"
                            ' Shows the maximum absolute tolerance rounded to the project's
                            ' displacement decimals, then the percentage rounded to 2 decimals.
                            S(1, y) = "Max. " & System.Math.Round(Staging(0).MyWall.CIRC_TOL.TOL_MIN, ProjectInfo.RoundDX) & ProjectInfo.UnitD & ", " & System.Math.Round(Staging(0).MyWall.CIRC_TOL.TOL_PERCENT, 2) & "%"
                        End If
                    End If
                End If
            End If
        End If
        ' The caption carries the combination index and the value carries the combination's name.
        If mComb >= 0 Then ' ADDING NEW ROW, combination
            y += 1
            S(0, y) = "Load Combination " & mComb
            If LangNumber = 1 Then S(0, y) = "Comb. Carico" & mComb
            CellString = LoadCombinations(mComb).Name
            S(1, y) = CellString
        End If
        ' The concrete code name is looked up by ConcCodeIndex. Any failure, such as an index
        ' outside ConcreteCodes, turns the value into "Not found" instead of stopping the table.
        y += 1
        S(0, y) = "Concrete Code:"
        If LangNumber = 1 Then S(0, y) = "Codice CA:"
        Try
            S(1, y) = ConcreteCodes(ConcCodeIndex).Name

            Dim SFC As Double = 1
            Dim bySt = False
            ' The wall safety factor is appended as "/factor" only when it exceeds 1 and bySt
            ' comes back True. For example, a code named "ACI" with factor 1.25 shows "ACI/1.25".
            SFC = WallSafetyFactorUsed(MyN, bySt)
            If SFC > 1.0# And bySt = True Then S(1, y) = S(1, y) & "/" & System.Math.Round(SFC, 3)
            If DoNotPerformStructuralDesign Then S(1, y) = S(1, y) & " (NO Wall Design)"
        Catch ex As Exception
            S(1, y) = "Not found"
        End Try

        ' Same pattern as the concrete row, but the safety factor is added only for non-service
        ' steel codes. The failure text is "Not found" in English and "N/A" in Italian.
        y += 1
        S(0, y) = "Steel Code:"
        If LangNumber = 1 Then S(0, y) = "Codice Acciaio:"
        Try
            S(1, y) = SteelCodes(MySteelCode).Name
            If SteelCodes(MySteelCode).IsService = False Then
                Dim SFC As Double = 1
                Dim bySt = False
                SFC = WallSafetyFactorUsed(MyN, bySt)
                If SFC > 1.0# And bySt = True Then S(1, y) = S(1, y) & "/" & System.Math.Round(SFC, 3)
            End If

            If DoNotPerformStructuralDesign Then S(1, y) = S(1, y) & " (NO Wall Design)"
        Catch ex As Exception
            S(1, y) = "Not found"
            If LangNumber = 1 Then S(1, y) = "N/A"
        End Try
        ' TimberCodeIndex is read outside any Try, so a bad index here is not caught as the
        ' concrete and steel lookups are.
        If GetWallSection(0, P3).WallTypeClassIndex = 33 Or GetWallSection(0, P3).WallTypeClassIndex = 42 Then
            y += 1
            S(0, y) = "Timber Code:"
            S(1, y) = TimberCodes(TimberCodeIndex).Name
        End If
        ' The multiplier is rounded to 3 decimals. ", Equations w rigidity" is added when the
        ' rigidity equations are used, which also triggers the row on its own.
        If ST.mElasticLoads > 1 Or ST.UseElasticityRigidityEquations Then
            y += 1
            S(0, y) = "mElastic.Loads"
            S(1, y) = System.Math.Round(ST.mElasticLoads, 3)
            If ST.UseElasticityRigidityEquations Then S(1, y) = S(1, y) & ", Equations w rigidity"
        End If
        ' One row per included compaction entry, labelled by one-based wall number. For example,
        ' x1 = 2, Width = 3 and W = 10 give "x1= 2, L=3" plus the length unit, then ", W= 10" plus
        ' the force unit.
        For n = 0 To GetNumberOfWalls()
            If Staging(n).S(MyN).RollerCompact.Count > 0 Then
                For j = 0 To Staging(n).S(MyN).RollerCompact.Count - 1
                    If Staging(n).S(MyN).RollerCompact(j).Include Then
                        y += 1
                        S(0, y) = "Compaction wall " & n + 1
                        S(1, y) = "x1= " & System.Math.Round(Staging(n).S(MyN).RollerCompact(j).x1, 3) & ", L=" & System.Math.Round(Staging(n).S(MyN).RollerCompact(j).Width, 3) & ProjectInfo.UnitL & ", W= " & System.Math.Round(Staging(n).S(MyN).RollerCompact(j).W, ProjectInfo.RoundF) & ProjectInfo.UnitF
                    End If
                Next
            End If
        Next
        ' The FE block writes a header row, then the drain state for clays, then the accelerations
        ' when earthquake is active.
        If UseFE Then

            extCase = ""
            CellString = ""
            TableTITLE = ""
            y += 1
            S(0, y) = "Finite Element"
            S(1, y) = "Assumptions: "
            If LangNumber = 1 Then
                S(0, y) = "FEM"
                S(1, y) = "Impostazioni: "
            End If
            y += 1
            ' Undrained states 1 and 3 both print "Undrained" here, and state 2 prints "Default"
            ' in both languages. A value outside 0 to 3 keeps the empty TableTITLE cleared above.
            Select Case ST.UndrainedAnalysis
                Case 0
                    TableTITLE = "Drained"
                    If LangNumber = 1 Then TableTITLE = "Drenato"
                Case 1
                    TableTITLE = "Undrained"
                    If LangNumber = 1 Then TableTITLE = "Non drenato"
                Case 2
                    TableTITLE = "Default"
                Case 3
                    TableTITLE = "Undrained"
            End Select
            S(0, y) = "Drain State Clays"
            If LangNumber = 1 Then S(0, y) = "Cond. Argille"
            S(1, y) = TableTITLE
            If ST.EQ_Use = True Then
                y += 1
                S(0, y) = "EQ. Ax (g)="
                If LangNumber = 1 Then S(0, y) = "Sisma Ax (g)="
                S(1, y) = Eq_PAx
                y += 1
                S(0, y) = "EQ. Az (g) +Up = "
                If LangNumber = 1 Then S(0, y) = "Sisma Az(g) +Su="
                S(1, y) = Eq_PAz
            End If
        End If
        ' The wall inclination is printed in degrees from vertical, rounded to 2 decimals, for
        ' each non-RT inclined wall.
        If Staging(0).MyWall.UseRT_Wall = False And Staging(0).MyWall.WallIsInclined = True Then
            y += 1
            S(0, y) = "Inclined 1st wall " & GREEK_BETA & ".1"
            S(1, y) = System.Math.Round(Staging(0).MyWall.BetaWall, 2) & " deg. from vert"
        End If
        If UseRightWall Then
            If Staging(1).MyWall.UseRT_Wall = False And Staging(1).MyWall.WallIsInclined = True Then
                y += 1
                S(0, y) = "Inclined 2nd wall " & GREEK_BETA & ".2"
                S(1, y) = System.Math.Round(Staging(1).MyWall.BetaWall, 2) & " deg. from vert"
            End If
        End If

        ' Printed only with two walls in conventional mode; the factor is rounded to 3 decimals.
        If UseRightWall = True And UseConventional = True Then
            If ST.UsePassiveInteractionFactor = True Then
                y += 1
                S(0, y) = "Impact loads x " & GREEK_ALPHA
                S(1, y) = System.Math.Round(ST.DeadManInteractionFactor, 3)
            End If
        End If
        ' The springs block starts with a header row whose value names the stress path option.
        If UseSprings Then
            extCase = ""
            CellString = ""
            TableTITLE = ""
            y += 1
            S(0, y) = "Non linear"
            S(1, y) = "Assumptions: "
            If LangNumber = 1 Then
                S(0, y) = "Non lineare"
                S(1, y) = "Impostazioni: "
            End If
            ' ControlESP True appends "TSP" and False appends "ESP", in either language.
            If ControlESP Then
                S(1, y) = S(1, y) & "TSP"
            Else
                S(1, y) = S(1, y) & "ESP"
            End If
            y += 1
            Select Case ST.UndrainedAnalysis
                Case 0
                    TableTITLE = "Drained"
                    If LangNumber = 1 Then TableTITLE = "Drenato"
                Case 1
                    TableTITLE = "Undrained"
                    If LangNumber = 1 Then TableTITLE = "Non drenato"
                Case 2
                    TableTITLE = "Default"
                Case 3
                    TableTITLE = "Undrained"
            End Select
            S(0, y) = "Drain State Clays"
            If LangNumber = 1 Then S(0, y) = "Cond. Argille"
            S(1, y) = TableTITLE
            ' The water row reuses the S2 and S3 strings built before the fill, so the springs and
            ' conventional blocks show identical water text.
            y += 1
            S(0, y) = S2
            S(1, y) = S3
            ' The strip surcharge beta is rounded to 3 decimals, for example 30 gives "Beta= 30
            ' deg".
            If Staging(0).S(0).STRIP_UseParatie Then
                y += 1
                extCase = "Adv. NL surcharge method"
                If LangNumber = 1 Then extCase = "Metodo carico winkler"
                myString = "Beta= " & System.Math.Round(Staging(0).S(0).STRIP_BETA, 3) & " deg"
                S(0, y) = extCase
                S(1, y) = myString
            End If

            ' All five seismic rows are written here for springs mode. The conventional block
            ' skips its own copy when springs are on, so they appear once.
            If ST.EQ_Use = True Then
                y += 1
                S(0, y) = "EQ. Ax (g)="
                If LangNumber = 1 Then S(0, y) = "Sisma Ax (g)="
                S(1, y) = Eq_PAx
                y += 1
                S(0, y) = "EQ. Az (g) +Up = "
                If LangNumber = 1 Then S(0, y) = "Sisma Az(g) +Su="
                S(1, y) = Eq_PAz
                y += 1
                S(0, y) = "EQ. Method"
                If LangNumber = 1 Then S(0, y) = "Sisma Met."
                S(1, y) = Eq_METHOD
                y += 1
                S(0, y) = "EQ. Water"
                If LangNumber = 1 Then S(0, y) = "Sisma Acqua"
                S(1, y) = Eq_WaterInteraction
                y += 1
                S(0, y) = "EQ. Height"
                If LangNumber = 1 Then S(0, y) = "Sisma Altezza"
                S(1, y) = Eq_H
            End If

            ' Drive caption with the optional "-Wedge" suffix. Method 4 shows the user-defined
            ' label. When wall friction adjustment is enabled, other methods either get a Coulomb
            ' delta suffix or are relabelled as Rankine with delta 0, depending on UseWallFRA.
            y += 1
            S(0, y) = "Drive Ka" & extTitle
            If LangNumber = 1 Then S(0, y) = "Agente Ka" & extTitle
            extCase = "Ka"
            If ST.Drive_PressureMethod = 4 Then
                extCase = "User Def."
                If LangNumber = 1 Then extCase = "Utente"
            End If
            If EnableWallFrictionAdjust = True Then
                If (ST.UseWallFRA = True And 4 <> ST.Drive_PressureMethod) Then
                    extCase = extCase & ", + " & GREEK_DELTA & "-Coul"
                ElseIf (ST.UseWallFRA = False And 4 <> ST.Drive_PressureMethod) Then
                    extCase = "Rankine (Coul. " & GREEK_DELTA & "=0)"
                End If
            End If
            S(1, y) = extCase

            y += 1
            CellString = "Kp"
            S(0, y) = "Resist Kp" & extTitle
            If LangNumber = 1 Then S(0, y) = "Resistente Kp" & extTitle

            CellString = "Kp"
            ' With friction adjustment on, the Kp label gains the delta label from
            ' ReturnKpShortString when UseWallFRP is set. Otherwise it becomes Rankine; with
            ' adjustment off, plain "Kp" stays.
            If EnableWallFrictionAdjust = True Then
                If ST.UseWallFRP Then
                    CellString = CellString & ",+ " & GREEK_DELTA & "-" & ST.ReturnKpShortString
                Else
                    CellString = "Rankine (Coul. d=0)"
                End If
            End If
            S(1, y) = CellString
            x = x
        End If
        ' The conventional (limit equilibrium) block covers the first wall. The second wall
        ' follows inside it when UseRightWall is set.
        If UseConventional = True Then

            y += 1
            If LangNumber = 1 Then
                S(0, y) = "Paratia 1 an. classica"
                S(1, y) = "Impostazioni"
                ' The header value names the beam analysis type. Types outside 0 to 4 keep the
                ' generic "Impostazioni" or "Assumptions" value.
                Select Case ST.WallBeamAnalysisType
                    Case 0
                        S(1, y) = "Impostazioni (Blum's method)"
                    Case 1
                        S(1, y) = "Impostazioni (FHWA hinge beam)"
                    Case 2
                        S(1, y) = "Impostazioni (hinge beam - neg. moments)"
                    Case 3
                        S(1, y) = "California Trench-Shoring Manual 2011"
                    Case 4
                        S(1, y) = "WMATA"
                End Select
            Else
                S(0, y) = "1st Wall Limit Equilibrium"
                S(1, y) = "Assumptions"
                Select Case ST.WallBeamAnalysisType
                    Case 0
                        S(1, y) = "Assume: Blum's method"
                    Case 1
                        S(1, y) = "Assume: FHWA simple span"
                    Case 2
                        S(1, y) = "Assume: Simple span -moments"
                    Case 3
                        S(1, y) = "California Shoring Manual-11"
                    Case 4
                        S(1, y) = "WMATA"
                End Select
            End If

            ' The cantilever shear factor is rounded to 3 decimals.
            If ST.LimitCantileverShear = True Then
                y += 1
                S(0, y) = "Cant. shear limit"
                S(1, y) = System.Math.Round(ST.ShearLimitCantileveFactor, 3)
            End If
            ' For CALTRANS analysis, the clear-spans row prints the divisor; for example, WLbyVAL
            ' = 10 gives "M= wL^2/10". The top-strut multiplier row cites its value, for example
            ' "x 1.2, (DM7.2-103)".
            If ST.WallBeamAnalysisType = 3 Then
                If ST.CALTRANS_Settings.OptModifyWL2 = False Then
                    If ST.WallBeam_NegativeMomentPercent > 0 Then
                        y += 1
                        S(0, y) = "Negative moment"
                        S(1, y) = System.Math.Round(ST.WallBeam_NegativeMomentPercent, 3) & "%:"
                    End If
                Else
                    y += 1
                    S(0, y) = "Clear spans"
                    S(1, y) = "M= wL^2/" & System.Math.Round(ST.CALTRANS_Settings.WLbyVAL, 3)
                End If
                If ST.CALTRANS_Settings.MultiplyTopStrutForce Then
                    y += 1
                    S(0, y) = "Mult. supports, top support F"
                    S(1, y) = "x " & System.Math.Round(ST.CALTRANS_Settings.mTopStrut, 3) & ", (DM7.2-103)"
                End If
            End If

            ' Without springs, the drain state row is written here. State 3 gets the longer
            ' "Undrained-Total stress (clays)" label, unlike the FE and springs blocks.
            If UseSprings = False Then
                y += 1
                Select Case ST.UndrainedAnalysis
                    Case 0
                        TableTITLE = "Drained"
                        If LangNumber = 1 Then TableTITLE = "Drenato"
                    Case 1
                        TableTITLE = "Undrained"
                        If LangNumber = 1 Then TableTITLE = "Non drenato"
                    Case 2
                        TableTITLE = "Default"
                    Case 3
                        TableTITLE = "Undrained-Total stress (clays)"
                End Select
                S(0, y) = "Drain State Clays"
                If LangNumber = 1 Then S(0, y) = "Cond. Argille"
                S(1, y) = TableTITLE
            End If

            y += 1
            S(0, y) = S2
            S(1, y) = S3

            ' Surcharge method labels by option index. Distributions 1 and 2 include STRIP_BETA
            ' rounded to 2 decimals, for example "2-way distribution 30deg". Option 8 and values
            ' above 11 leave the value Nothing.
            If UseConventional = True Then
                If OptUseDistributionSurchargeApproachLEM >= 1 Then
                    y += 1
                    S(0, y) = "Surcharges method"
                    Select Case OptUseDistributionSurchargeApproachLEM
                        Case 1
                            S(1, y) = "2-way distribution " & System.Math.Round(ST.STRIP_BETA, 2) & "deg"
                        Case 2
                            S(1, y) = "1-way distribution " & System.Math.Round(ST.STRIP_BETA, 2) & "deg"
                        Case 3
                            S(1, y) = "1-way distribution 45-" & GREEK_PHI & "/2"
                        Case 4
                            S(1, y) = "Elastic to " & GREEK_Sigma & ".v x Kh"
                        Case 5
                            S(1, y) = "CIRIA SP 95, 1993 (triang.)"
                        Case 6
                            S(1, y) = "WMATA ACM 2015"
                        Case 7
                            S(1, y) = "New York City DEP"
                        Case 9
                            S(1, y) = "AASHTO Wedge (Surcharge 1st)"
                        Case 11
                            S(1, y) = "AASHTO Wedge (difference)"
                        Case 10
                            S(1, y) = "AASHTO Wedge (soil 1st)"
                    End Select

                End If
            End If

            ' Seismic rows for conventional mode only when springs are off, because the springs
            ' block has already written the same five rows.
            If ST.EQ_Use = True And UseSprings = False Then
                y += 1
                S(0, y) = "EQ. Ax (g)="
                If LangNumber = 1 Then S(0, y) = "Sisma Ax(g)="
                S(1, y) = Eq_PAx
                y += 1
                S(0, y) = "EQ. Az (g) +Up = "
                If LangNumber = 1 Then S(0, y) = "Sisma Az(g) +Su="
                S(1, y) = Eq_PAz
                y += 1
                S(0, y) = "EQ. Method"
                If LangNumber = 1 Then S(0, y) = "Sisma Met."
                S(1, y) = Eq_METHOD
                y += 1
                S(0, y) = "EQ. Water"
                If LangNumber = 1 Then S(0, y) = "Sisma Acqua"
                S(1, y) = Eq_WaterInteraction
                y += 1
                S(0, y) = "EQ. Height"
                If LangNumber = 1 Then S(0, y) = "Sisma Altezza"
                S(1, y) = Eq_H
            End If
            'properties - solution method
            If ST.MinPressureOpts.Type > 0 Then
                ' Caption and value both come from the minimum pressure options object; the unit
                ' information MyI is passed for the value text.
                y += 1
                S(0, y) = ST.MinPressureOpts.ReturnTitleDescribeString

                S(1, y) = ST.MinPressureOpts.ReturnDescribeString(MyI)
            End If
            ' The drive label is built by independent If tests rather than a Select. Each matching
            ' test overwrites extCase, so the last match wins, and a method with no test leaves it
            ' as "".
            extCase = ""
            If ST.Drive_PressureMethod = 0 Then extCase = "Ka"
            If ST.Drive_PressureMethod = 8 Then extCase = "Ka + " & System.Math.Round(ST.Drive_KaKoRat, 3) & "(Ko-Ka)"
            If ST.Drive_PressureMethod = 9 Then extCase = "Ka x " & System.Math.Round(ST.Drive_Ka_Mult, 3)
            If ST.Drive_PressureMethod = 3 Then
                extCase = "Ka-Trap"
                If ST.Drive_KaTrap_UseHdefinition = False Then
                    ' For example, Drive_Ka_Mult = 1.3, Drive_Ka_Htri = 20 and Drive_Ka_HtriBot =
                    ' 10 give "Ka-TrapKm= 1.3Htr(%)= 20/10". The pieces are concatenated with no
                    ' separators.
                    extCase = extCase & "Km= " & System.Math.Round(ST.Drive_Ka_Mult, 3)
                    extCase = extCase & "Htr(%)= " & System.Math.Round(ST.Drive_Ka_Htri, 0) & "/" & System.Math.Round(ST.Drive_Ka_HtriBot, 0)
                Else
                    extCase = extCase & " " & System.Math.Round(ST.Drive_TwoStep_RM1, 5) & " Hexc"
                End If
            End If
            If ST.Drive_PressureMethod = 6 Then ' DM7.2: Method 2 factor Km should vary from 1.15 to 2.7, mainly in the range 1.33 to 2.03.
                extCase = "FHWA"
                If ST.Drive_KaTrap_UseHdefinition = False Then

                    extCase = extCase & ", Km= " & System.Math.Round(ST.Drive_Ka_Mult, 3)
                    extCase = extCase & ", m= " & System.Math.Round(ST.mClay, 3)
                Else
                    extCase = extCase & " " & System.Math.Round(ST.Drive_TwoStep_RM1, 5) & " Hexc"
                End If
            End If
            If ST.Drive_PressureMethod = 15 Then
                extCase = "CTA-17, (1.4 Fact)"
            End If
            If ST.Drive_PressureMethod = 14 Then
                extCase = "FHWA"
                ' Method 14 uses a fixed Km of 4/3, printed as 1.333, instead of the stage's
                ' multiplier.
                extCase = extCase & ", Km= " & System.Math.Round(4 / 3, 3)
                extCase = extCase & ", m= " & System.Math.Round(ST.mClay, 3)
            End If

            ' The German EAB label is refined when the adaptive sub-method is 3. For example,
            ' Drive_KaKoRat = 0.3 gives "EAB: 0.7" plus the sigma symbol and ".Ka + 0.3", then the
            ' sigma symbol and ".Ko".
            If ST.Drive_PressureMethod = SurchargeMethod_Wedge_SoilThrustFirst Then
                extCase = "German EAB"
                If ST.Drive_AdaptiveApparent_PressureMethod = 3 Then
                    extCase = "EAB: " & System.Math.Round(1 - ST.Drive_KaKoRat, 2) & GREEK_Sigma & ".Ka + " & System.Math.Round(ST.Drive_KaKoRat, 2) & GREEK_Sigma & ".Ko"
                End If
            End If
            If ST.Drive_PressureMethod = SurchargeMethod_Wedge_Difference Then
                extCase = "WMATA ACM 2015"
            End If
            If ST.Drive_PressureMethod = 13 Then extCase = "NYC DEP"

            If ST.Drive_PressureMethod = 1 Then extCase = "Ko"
            If ST.Drive_PressureMethod = 2 Then
                extCase = "Peck 1969"
                extCase = extCase & ", m= " & System.Math.Round(ST.mClay, 3)
            End If

            If ST.Drive_PressureMethod = 5 Then
                extCase = "2 Step Rect"
                extCase = extCase & ", RM1= " & System.Math.Round(ST.Drive_TwoStep_RM1, 3) & "x H"
                extCase = extCase & ", RM2= " & System.Math.Round(ST.Drive_TwoStep_RM2, 3) & "x H"
            End If
            If ST.Drive_PressureMethod = 4 Then
                extCase = "User Def."
                If LangNumber = 1 Then extCase = "Utente"
            End If

            If ST.Drive_PressureMethod = 16 Then
                extCase = "Schabel 1982 (25H)"
            End If
            ' The Coulomb delta suffix is appended to whatever label is current. Method 7 below
            ' and method 17 further down overwrite extCase completely, so those labels never show
            ' it.
            If ST.UseWallFRA = True Then extCase = extCase & ", + " & GREEK_DELTA & "-Coul"
            ' Adaptive apparent pressure labels by sub-method. For example, sub-method 0 with mKa
            ' = 1.5 gives "Adapt. Apparent kA x 1.5", and sub-method 2 with mHthrust = 0.65 gives
            ' "... F= 0.65H^2".
            If ST.Drive_PressureMethod = 7 Then
                extCase = "Adapt. Apparent"
                Select Case ST.Drive_AdaptiveApparent_PressureMethod
                    Case 0
                        extCase = extCase & " kA x " & System.Math.Round(ST.Drive_AdaptiveApparent_mKa, 3)
                    Case 1
                        extCase = extCase & ": m soils"
                    Case 2
                        extCase = extCase & " F= " & System.Math.Round(ST.Drive_AdaptiveApparent_mHthrust, 4) & "H^2"
                    Case 3
                        extCase = extCase & " F= " & System.Math.Round(1 - ST.Drive_KaKoRat, 2) & GREEK_Sigma & ".Ka + " & System.Math.Round(ST.Drive_KaKoRat, 2) & GREEK_Sigma & ".Ko"
                End Select
            End If
            y += 1
            S(0, y) = "Drive" & extTitle
            If LangNumber = 1 Then S(0, y) = "Agente" & extTitle
            ' For method 17 the value text is replaced by the reinforcement method label.
            If ST.Drive_PressureMethod = 17 Then
                Dim byStiffness As Boolean
                Select Case ST.MSE_REINF_METHOD
                    Case 0
                        extCase = "Auto (Coherent or AASHSTO)"
                        byStiffness = True
                    Case 1
                        extCase = "Coherent"
                        byStiffness = True
                    Case 2
                        extCase = "AASHTO LRFD 9th stiffness"
                    Case 3
                        extCase = "Allen 2015, 2018 stiffness"
                End Select
            End If

            S(1, y) = extCase
            ' An extra indented row gives the top and bottom heights of the adaptive pressure
            ' diagram. They are expressed as fractions of the excavation height (type 0) or of
            ' Hsup (type 1).
            If ST.Drive_PressureMethod = 7 Then
                extCase = ""
                Select Case ST.Drive_AdaptiveApparent_HtriangType
                    Case 0
                        extCase = extCase & "Top: " & System.Math.Round(ST.Drive_AdaptiveApparent_HsupTop, 3) & " Hexc"
                        extCase = extCase & ", Bot: " & System.Math.Round(ST.Drive_AdaptiveApparent_HsupBot, 3) & " Hexc"
                    Case 1
                        extCase = extCase & "Top: " & System.Math.Round(ST.Drive_AdaptiveApparent_HsupTop, 3) & " Hsup"
                        extCase = extCase & ", Bot: " & System.Math.Round(ST.Drive_AdaptiveApparent_HsupBot, 3) & " Hsup"
                End Select
                y += 1
                S(0, y) = "  Pressure shape"
                S(1, y) = extCase
            End If

            ' Three rows describe the below-grade active pressure. The start value is either a
            ' multiplier of the excavation height or a fixed pressure, followed by the slopes
            ' above and below the water table. The slope unit text is built as force unit, "/",
            ' length unit and "3".
            If ST.DriveType_PressuresBelowGrade = 3 Then
                y += 1
                S(0, y) = "At excavation active press. Pao"
                If ST.Drive_ActiveSlopeSettingsBelowGrade.UseH = True Then
                    S(1, y) = System.Math.Round(ST.Drive_ActiveSlopeSettingsBelowGrade.mH, 3) & " x Hexc (" & MyI.UnitS & ")"
                Else
                    S(1, y) = System.Math.Round(ST.Drive_ActiveSlopeSettingsBelowGrade.PressureStart, 3) & MyI.UnitS
                End If
                If ST.Drive_ActiveSlopeSettingsBelowGrade.UseH = True Then
                    S(1, y) = System.Math.Round(ST.Drive_ActiveSlopeSettingsBelowGrade.mH, 3) & " x Hexc (" & MyI.UnitS & ")"
                Else
                    S(1, y) = System.Math.Round(ST.Drive_ActiveSlopeSettingsBelowGrade.PressureStart, 3) & MyI.UnitS
                End If
                y += 1
                S(0, y) = " +active slope above gwt ma1"
                S(1, y) = System.Math.Round(ST.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope, 3) & MyI.UnitF & "/" & MyI.UnitL & "3"
                y += 1
                S(0, y) = " +active slope below gwt ma1"
                S(1, y) = System.Math.Round(ST.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT, 3) & MyI.UnitF & "/" & MyI.UnitL & "3"
            End If
            CellString = ""
            ' Resist labels: 0 Ko, 1 Kp, 2 Ko times a multiplier, 3 Kp divided by a factor. For
            ' example, Resist_KpDIV = 1.5 gives "Kp/1.5". Method 4 becomes "User" just before the
            ' row is written, and method 5 is handled below.
            Select Case ST.Resist_PressureMethod
                Case 0
                    CellString = "Ko"
                Case 2
                    CellString = "Ko x " & System.Math.Round(ST.Resist_Ko_M, 3)
                Case 1
                    CellString = "Kp"
                Case 3
                    CellString = "Kp/" & System.Math.Round(ST.Resist_KpDIV, 3)
            End Select
            If ST.UseWallFRP Then CellString = CellString & ",+ " & GREEK_DELTA & "-" & ST.ReturnKpShortString()
            ' Method 4 clears extTitle, so its caption loses any "-Wedge" suffix. Method 5
            ' replaces the suffix with the start depth and the value with the start pressure,
            ' dropping any delta text added just above.
            If ST.Resist_PressureMethod = 4 Then
                extTitle = ""
            End If
            If ST.Resist_PressureMethod = 5 Then
                extTitle = " from " & System.Math.Round(ST.RES_PassiveSlopeSettings.DepthToStart, 3) & MyI.UnitL
                CellString = "po= " & System.Math.Round(ST.RES_PassiveSlopeSettings.PressureStart, 3) & MyI.UnitS
            End If

            y += 1
            S(0, y) = "Resist" & extTitle
            If LangNumber = 1 Then S(0, y) = "Resistente" & extTitle
            If ST.Resist_PressureMethod = 4 Then
                CellString = "User"
            End If
            ' The passive cap is appended last, so it follows any of the labels above, including
            ' "User" and the method-5 start pressure.
            If ST.UseMaxPassivePressure Then
                CellString = CellString & " (Max= " & System.Math.Round(ST.PassiveMaxPressure, 3) & " " & MyI.UnitS & ")"
            End If
            S(1, y) = CellString

            ' Method 5 adds the passive slopes above and below water in force per cubed length.
            If ST.Resist_PressureMethod = 5 Then
                y += 1
                S(0, y) = "Pass. slope above water m1"
                S(1, y) = System.Math.Round(ST.RES_PassiveSlopeSettings.PassiveSlope, 3) & MyI.UnitF & "/" & MyI.UnitL & "3"
                y += 1
                S(0, y) = "Pass. slope below water m2"
                S(1, y) = System.Math.Round(ST.RES_PassiveSlopeSettings.PassiveSlopeBelowGWT, 3) & MyI.UnitF & "/" & MyI.UnitL & "3"
            End If
            ' The ignored passive zone is stated as a depth below the excavation, rounded to 3
            ' decimals.
            If ST.Resist_IgnorePassiveForEmbedmentDepth = True Then
                y += 1
                S(0, y) = "Ignore passive"
                S(1, y) = "From exc. + " & System.Math.Round(ST.Resist_IgnorePasssiveDepth, 3) & ProjectInfo.UnitL
            End If
            ' KaC and KpC are printed as 2·√(1 + a/100) for the enabled side and 2 for the other.
            ' For example, adhesionPerSu = 50 gives KaC = 2·√1.5 ≈ 2.449.
            If Staging(0).S(MyN).UndrainedAnalysis >= 1 Then
                If Staging(0).MyWall.adhesionPerSu > 0 Then

                    If Staging(0).S(MyN).UseWallKaC = True Or Staging(0).S(MyN).UseWallKpC = True Then
                        y += 1
                        S(0, y) = "Vert. adhesion Su(%)"
                        S(1, y) = "" & Staging(0).MyWall.adhesionPerSu & "%, "
                        If Staging(0).S(MyN).UseWallKaC = True Then
                            S(1, y) = S(1, y) & "KaC= " & System.Math.Round(2 * Math.Sqrt(1 + Staging(0).MyWall.adhesionPerSu / 100), 3)
                        Else
                            S(1, y) = S(1, y) & "KaC= 2"
                        End If
                        If Staging(0).S(MyN).UseWallKpC = True Then
                            S(1, y) = S(1, y) & ", KpC= " & System.Math.Round(2 * Math.Sqrt(1 + Staging(0).MyWall.adhesionPerSu / 100), 3)
                        Else
                            S(1, y) = S(1, y) & ", KpC= 2"
                        End If
                    End If
                End If
            End If
            ' Shows the adhesion percent on c' or Su and the base delta percent on phi, both
            ' rounded to 2 decimals, for the first wall.
            If ST.UseBaseResistanceInToeFS Then
                y += 1
                S(0, y) = "Tip resist from axial"
                S(1, y) = System.Math.Round(Staging(0).MyWall.adhesionPer, 2) & "% (c',Su) + " & System.Math.Round(Staging(0).MyWall.BaseDeltaPercent, 2) & "% " & GREEK_PHI
            End If
            ' Second wall header. Only analysis types 0 to 3 are mapped, and always with English
            ' value text, so type 4 keeps the generic header value.
            If UseRightWall Then
                y += 1
                If LangNumber = 1 Then
                    S(0, y) = "Paratia 2 an. classica"
                    S(1, y) = "Impostazioni"
                Else
                    S(0, y) = "2nd wall classic"
                    S(1, y) = "Assumptions"
                End If
                Select Case Staging(1).S(MyN).WallBeamAnalysisType
                    Case 0
                        S(1, y) = "Assume: Blum's method"
                    Case 1
                        S(1, y) = "Assume: FHWA simple span"
                    Case 2
                        S(1, y) = "Assume: Simple span -moments"
                    Case 3
                        S(1, y) = "California Shoring Manual-11"
                End Select

                If Staging(1).S(MyN).LimitCantileverShear = True Then
                    y += 1
                    S(0, y) = "Cant. shear limit"
                    S(1, y) = System.Math.Round(Staging(1).S(MyN).ShearLimitCantileveFactor, 3)
                End If
                ' ST2 follows the first wall's drive chain with some differences. Method 6 always
                ' prints Km and m without checking the height definition, method 15 adds ", Km=",
                ' and method 14 is labelled "AASHTO-17, Temp Works".
                ST2 = ""
                If Staging(1).S(MyN).Drive_PressureMethod = 0 Then ST2 = "Ka"
                If Staging(1).S(MyN).Drive_PressureMethod = 8 Then ST2 = "Ka + " & System.Math.Round(Staging(1).S(MyN).Drive_KaKoRat, 3) & "(Ko-Ka)"
                If Staging(1).S(MyN).Drive_PressureMethod = 9 Then ST2 = "Ka x " & System.Math.Round(Staging(1).S(MyN).Drive_Ka_Mult, 3)
                If Staging(1).S(MyN).Drive_PressureMethod = 3 Then
                    ST2 = "Ka-Trap"
                    If Staging(1).S(MyN).Drive_KaTrap_UseHdefinition = False Then
                        ST2 = ST2 & "Km= " & System.Math.Round(Staging(1).S(MyN).Drive_Ka_Mult, 3)
                        ST2 = ST2 & "Htr(%)= " & System.Math.Round(Staging(1).S(MyN).Drive_Ka_Htri, 0) & "/" & System.Math.Round(Staging(1).S(MyN).Drive_Ka_HtriBot, 0)
                    Else
                        ST2 = ST2 & " " & System.Math.Round(Staging(1).S(MyN).Drive_TwoStep_RM1, 5) & " Hexc"
                    End If
                End If
                If Staging(1).S(MyN).Drive_PressureMethod = 6 Then ' DM7.2: Method 2 factor Km should vary from 1.15 to 2.7, mainly in the range 1.33 to 2.03.
                    ST2 = "FHWA"
                    ST2 = ST2 & ", Km= " & System.Math.Round(Staging(1).S(MyN).Drive_Ka_Mult, 3)
                    ST2 = ST2 & ", m= " & System.Math.Round(Staging(1).S(MyN).mClay, 3)
                End If
                If Staging(1).S(MyN).Drive_PressureMethod = 15 Then
                    ST2 = "CTA-17, (1.4 Fact)"
                    ST2 = ST2 & ", Km= " & System.Math.Round(Staging(1).S(MyN).Drive_Ka_Mult, 3)

                End If
                If Staging(1).S(MyN).Drive_PressureMethod = 14 Then
                    ST2 = "AASHTO-17, Temp Works"
                    ST2 = ST2 & ", Km= " & System.Math.Round(4 / 3, 3)
                    ST2 = ST2 & ", m= " & System.Math.Round(Staging(1).S(MyN).mClay, 3)

                End If
                If Staging(1).S(MyN).Drive_PressureMethod = SurchargeMethod_Wedge_SoilThrustFirst Then
                    ST2 = "German EAB"
                    If Staging(1).S(MyN).Drive_AdaptiveApparent_PressureMethod = 3 Then
                        ST2 = "EAB: " & System.Math.Round(1 - Staging(1).S(MyN).Drive_KaKoRat, 2) & GREEK_Sigma & ".Ka + " & System.Math.Round(Staging(1).S(MyN).Drive_KaKoRat, 2) & GREEK_Sigma & ".Ko"
                    End If
                End If
                If Staging(1).S(MyN).Drive_PressureMethod = SurchargeMethod_Wedge_Difference Then
                    ST2 = "WMATA ACM 2015"
                End If
                If Staging(1).S(MyN).Drive_PressureMethod = 13 Then ST2 = "NYC DEP"

                If Staging(1).S(MyN).Drive_PressureMethod = 1 Then ST2 = "Ko"
                If Staging(1).S(MyN).Drive_PressureMethod = 2 Then
                    ST2 = "Peck 1969"
                    ST2 = ST2 & ", m= " & System.Math.Round(Staging(1).S(MyN).mClay, 3)
                End If
                If Staging(1).S(MyN).Drive_PressureMethod = 5 Then
                    ST2 = "2 Step Rect"
                    ST2 = ST2 & ", RM1= " & System.Math.Round(Staging(1).S(MyN).Drive_TwoStep_RM1, 3) & "x H"
                    ST2 = ST2 & ", RM2= " & System.Math.Round(Staging(1).S(MyN).Drive_TwoStep_RM2, 3) & "x H"
                End If
                If Staging(1).S(MyN).Drive_PressureMethod = 4 Then
                    ST2 = "User Def."
                    If LangNumber = 1 Then ST2 = "Utente"
                End If

                If Staging(1).S(MyN).Drive_PressureMethod = 16 Then ST2 = "Schabel 1982 (25H)"
                If Staging(1).S(MyN).UseWallFRA = True Then ST2 = ST2 & ", + " & GREEK_DELTA & "-Coul"
                If Staging(1).S(MyN).Drive_PressureMethod = 7 Then
                    ST2 = "Adapt. Apparent"
                    Select Case Staging(1).S(MyN).Drive_AdaptiveApparent_PressureMethod
                        Case 0
                            ST2 = ST2 & " kA x " & System.Math.Round(Staging(1).S(MyN).Drive_AdaptiveApparent_mKa, 3)
                        Case 1
                            ST2 = ST2 & ": m soils"
                        Case 2
                            ST2 = ST2 & " F= " & System.Math.Round(Staging(1).S(MyN).Drive_AdaptiveApparent_mHthrust, 4) & "H^2"
                        Case 3
                            ST2 = ST2 & " F= " & System.Math.Round(1 - Staging(1).S(MyN).Drive_KaKoRat, 2) & GREEK_Sigma & ".Ka + " & System.Math.Round(Staging(1).S(MyN).Drive_KaKoRat, 2) & GREEK_Sigma & ".Ko"
                    End Select
                End If
                ' The second wall's Drive caption never carries the "-Wedge" suffix.
                y += 1
                S(0, y) = "Drive"
                If LangNumber = 1 Then S(0, y) = "Agente"
                S(1, y) = ST2
                ' Same pressure-shape row as for the first wall, read from the second wall's stage
                ' MyN.
                If Staging(1).S(MyN).Drive_PressureMethod = 7 Then
                    extCase = ""
                    Select Case Staging(1).S(MyN).Drive_AdaptiveApparent_HtriangType
                        Case 0
                            extCase = extCase & "Top: " & System.Math.Round(Staging(1).S(MyN).Drive_AdaptiveApparent_HsupTop, 3) & " Hexc"
                            extCase = extCase & ", Bot: " & System.Math.Round(Staging(1).S(MyN).Drive_AdaptiveApparent_HsupBot, 3) & " Hexc"
                        Case 1
                            extCase = extCase & "Top: " & System.Math.Round(Staging(1).S(MyN).Drive_AdaptiveApparent_HsupTop, 3) & " Hsup"
                            extCase = extCase & ", Bot: " & System.Math.Round(Staging(1).S(MyN).Drive_AdaptiveApparent_HsupBot, 3) & " Hsup"
                    End Select
                    y += 1
                    S(0, y) = "  Pressure shape"
                    S(1, y) = extCase
                End If

                ' Same three below-grade rows as for the first wall, each counted under that
                ' wall's own DriveType_PressuresBelowGrade test.
                If Staging(1).S(MyN).DriveType_PressuresBelowGrade = 3 Then
                    y += 1
                    S(0, y) = "At excavation active press. Pao"
                    If Staging(1).S(MyN).Drive_ActiveSlopeSettingsBelowGrade.UseH = True Then
                        S(1, y) = System.Math.Round(Staging(1).S(MyN).Drive_ActiveSlopeSettingsBelowGrade.mH, 3) & " x Hexc (" & MyI.UnitS & ")"
                    Else
                        S(1, y) = System.Math.Round(Staging(1).S(MyN).Drive_ActiveSlopeSettingsBelowGrade.PressureStart, 3) & MyI.UnitS
                    End If
                    y += 1
                    S(0, y) = " +active slope above gwt ma1"
                    S(1, y) = System.Math.Round(Staging(1).S(MyN).Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope, 3) & MyI.UnitF & "/" & MyI.UnitL & "3"
                    y += 1
                    S(0, y) = " +active slope below gwt ma1"
                    S(1, y) = System.Math.Round(Staging(1).S(MyN).Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT, 3) & MyI.UnitF & "/" & MyI.UnitL & "3"
                End If
                ' ST4 holds the second wall's resist value and ST3 its caption suffix. ST3 stays
                ' empty except for method 5, so this caption never uses extTitle.
                ST4 = ""
                If Staging(1).S(MyN).Resist_PressureMethod = 0 Then ST4 = "Ko"
                If Staging(1).S(MyN).Resist_PressureMethod = 2 Then ST4 = "Ko x " & System.Math.Round(Staging(1).S(MyN).Resist_Ko_M, 3)
                If Staging(1).S(MyN).Resist_PressureMethod = 1 Then ST4 = "Kp"
                If Staging(1).S(MyN).Resist_PressureMethod = 3 Then ST4 = "Kp/" & System.Math.Round(Staging(1).S(MyN).Resist_KpDIV, 3)
                If Staging(1).S(MyN).UseWallFRP Then ST4 = ST4 & ",+ " & GREEK_DELTA & "-" & Staging(1).S(MyN).ReturnKpShortString
                Dim ST3 = ""
                If Staging(1).S(MyN).Resist_PressureMethod = 5 Then
                    ST3 = " from " & System.Math.Round(Staging(1).S(MyN).RES_PassiveSlopeSettings.DepthToStart, 3) & MyI.UnitL
                    ST4 = "po= " & System.Math.Round(Staging(1).S(MyN).RES_PassiveSlopeSettings.PressureStart, 3) & MyI.UnitS
                End If
                y += 1
                S(0, y) = "Resist" & ST3
                If LangNumber = 1 Then S(0, y) = "Resistente" & ST3
                If Staging(1).S(MyN).Resist_PressureMethod = 4 Then
                    ST4 = "User"
                End If
                If Staging(1).S(MyN).UseMaxPassivePressure Then
                    ST4 = ST4 & " (Max= " & System.Math.Round(Staging(1).S(MyN).PassiveMaxPressure, 3) & " " & MyI.UnitS & ")"
                End If
                S(1, y) = ST4
                ' For the second wall the ignored passive row comes before the method-5 slope
                ' rows, the reverse of the first wall's order.
                If Staging(1).S(MyN).Resist_IgnorePassiveForEmbedmentDepth = True Then
                    y += 1
                    S(0, y) = "Ignore passive"
                    S(1, y) = "From exc. + " & System.Math.Round(Staging(1).S(MyN).Resist_IgnorePasssiveDepth, 3) & ProjectInfo.UnitL
                End If
                If Staging(1).S(MyN).Resist_PressureMethod = 5 Then

                    y += 1
                    S(0, y) = "Pass. slope above water m1"
                    S(1, y) = System.Math.Round(Staging(1).S(MyN).RES_PassiveSlopeSettings.PassiveSlope, 3) & MyI.UnitF & "/" & MyI.UnitL & "3"
                    y += 1
                    S(0, y) = "Pass. slope below water m2"
                    S(1, y) = System.Math.Round(Staging(1).S(MyN).RES_PassiveSlopeSettings.PassiveSlopeBelowGWT, 3) & MyI.UnitF & "/" & MyI.UnitL & "3"
                End If
                ' Undrained state is taken from the first wall's stage while the adhesion values
                ' come from the second wall, matching the count's test at the top.
                If Staging(0).S(MyN).UndrainedAnalysis >= 1 Then
                    If Staging(1).MyWall.adhesionPerSu > 0 Then
                        If Staging(1).S(MyN).UseWallKaC = True Or Staging(1).S(MyN).UseWallKpC = True Then
                            y += 1
                            S(0, y) = "Vert. adhesion Su(%)"
                            S(1, y) = "" & Staging(1).MyWall.adhesionPerSu & "%, "
                            If Staging(1).S(MyN).UseWallKaC = True Then
                                S(1, y) = S(1, y) & "KaC= " & System.Math.Round(2 * Math.Sqrt(1 + Staging(1).MyWall.adhesionPerSu / 100), 3)
                            Else
                                S(1, y) = S(1, y) & "KaC= 2"
                            End If
                            If Staging(1).S(MyN).UseWallKpC = True Then
                                S(1, y) = S(1, y) & ", KpC= " & System.Math.Round(2 * Math.Sqrt(1 + Staging(1).MyWall.adhesionPerSu / 100), 3)
                            Else
                                S(1, y) = S(1, y) & ", KpC= 2"
                            End If
                        End If
                    End If
                End If
                ' Second wall tip resistance, using that wall's own adhesion and base delta
                ' percentages.
                If Staging(1).S(MyN).UseBaseResistanceInToeFS Then
                    y += 1
                    S(0, y) = "Tip resist from axial"
                    S(1, y) = System.Math.Round(Staging(1).MyWall.adhesionPer, 2) & "% (c',Su) + " & System.Math.Round(Staging(1).MyWall.BaseDeltaPercent, 2) & "% " & GREEK_PHI
                End If
            End If
        End If ' conventional

        x = CInt(x + stextSize.Width)
        ' Builds a multi-line water description: the unit weight with a plain "g=", then a mode
        ' line, then the left and right water elevations, separated by vbCrLf.
        extCase = "Water"
        If ModMain.LangNumber = 1 Then extCase = "Acqua"
        extCase = extCase & " g= " & System.Math.Round(GWT.g, 3) & " " & MyI.UnitDS & vbCrLf

        If ModMain.LangNumber = 1 Then
            extCase = extCase & "Tipo: "
        Else
            extCase = extCase & "Mode: "
        End If

        ' Uses the same mode-to-label mapping as the S3 text, written into CellString.
        Select Case ST.Water.Mode
            Case 1
                If ModMain.LangNumber = 1 Then
                    CellString = "Idrostatico"
                    If ST.Water.UseLining = True Then CellString = "Idrost.+tampone"
                Else
                    CellString = "Hydrostatic"
                    If ST.Water.UseLining = True Then CellString = "Hydrost.+lining"
                End If
            Case 2
                If ModMain.LangNumber = 1 Then
                    CellString = "Flusso 1D"
                    If ST.Water.UseLining = True Then CellString = "No flusso, usare tampone"
                Else
                    CellString = "Simple flow"
                    If ST.Water.UseLining = True Then CellString = "No flow, lining used."
                End If
            Case 3
                If ModMain.LangNumber = 1 Then
                    CellString = "Flownet"
                    If ST.Water.UseLining = True Then CellString = "Flownet (no tampone in an. classica)"
                Else
                    S3 = "Flownet"
                    If ST.Water.UseLining = True Then CellString = "Flownet (No lining-classic)"
                End If
            Case 4
                If ModMain.LangNumber = 1 Then
                    CellString = "Pressioni utente"
                    If ST.Water.UseLining = True Then CellString = "Press. utente, tampone"
                Else
                    CellString = "User-Tab"
                    If ST.Water.UseLining = True Then CellString = "User press., lining"
                End If
            Case 5
                CellString = "Balanced"
            Case 6
                CellString = "Balanced+T (DB33/T 1008-2014)"
            Case 7
                CellString = "Unconfined flow"
            Case 8
                CellString = "Transient " & System.Math.Round(ST.Water.TransientDuration, 3) & " days"
        End Select
        extCase = extCase & CellString & vbCrLf

        ' Elevations are rounded to 3 decimals; for example, Z = 10.5 and Zexc = 4 give "EL_L=
        ' 10.5 EL_R= 4".
        TableTITLE = "EL_L= " & System.Math.Round(ST.Water.Z, 3) & " EL_R= " & System.Math.Round(ST.Water.Zexc, 3)
        extCase = extCase & TableTITLE
    End Sub

End Class

End Module
End Namespace
