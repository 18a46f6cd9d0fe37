' Extends Building with methods that locate the building against design-section walls, work out
' its base elevation, pass critical cracking-strain profiles to its walls, and fold per-wall
' settlement damage into one summary that is then laid out as report tables and chart points.
' Positions are compared after rotating the building origin about the first staging wall by the
' negated section angle. SetCriticalBuildingDamageSummary fills WallDamageSummary, which
' GenerateDamageMaxSummaryForAllBuildings reads, so it must run first for every building. Each
' table is a String(,) indexed as (column, row), and the point generators append to arrays the
' caller owns.
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports DeepEx2

Namespace DEEPEX2014
Partial Module MOD_Buildings
    Partial Class Building

        ''' <summary>
        ''' Returns 0 when the right wall is not used or the rotated building X lies left of the
        ''' Staging(0) wall, -1 when it lies strictly between the Staging(0) and Staging(1) walls,
        ''' and 1 otherwise. An X exactly on either wall falls through to 1. Example: walls at X=0
        ''' and X=20, angle 0, X0=10 gives -1; X0=25 gives 1; X0=-5 gives 0.
        ''' </summary>
        Public Function ApplicableToWallSimple(ByRef DS As MOD_DesignSectionClass.DesignSection) As Int32
            Dim jSide As Int32 = 0
            If DS.UseRightWall = True Then
                ' Local copies are rotated, so the building's own X0 and Y0 stay unchanged.
                Dim X As Double = Me.X0
                Dim Y As Double = Me.Y0
                If DS.AngleFromY <> 0 Then
                    ' Rotates about the first staging wall position so that the later tests only
                    ' need to compare X values.
                    Call Mod_Math.Rotate_Coordinates(X, Y, DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, -RAD(DS.AngleFromY))
                End If

                ' Assumes Staging(1) lies at a larger X than Staging(0) after rotation; otherwise
                ' the middle branch can never be taken.
                If X < DS.Staging(0).MyWall.X Then
                    'Can Not apply walls to Right of IN
                    jSide = 0
                ElseIf X > DS.Staging(0).MyWall.X And X < DS.Staging(1).MyWall.X Then
                    jSide = -1 ' We Can Only Apply WALL TO Right Staging(1).MyWall
                Else
                    'We Can apply Wall to both walls IN(0) and  IN(1)
                    jSide = 1 'Primary Wall
                End If
            End If
            Return jSide
        End Function

        ''' <summary>
        ''' Returns -1 when the rotated building X is at or left of MyW.X and 1 when it is to the
        ''' right. The rotation pivot is always the Staging(0) wall, whichever wall MyW is, so MyW.X
        ''' is compared in that frame. Example: MyW.X=5 and rotated X=5 gives -1; rotated X=5.1
        ''' gives 1.
        ''' </summary>
        Public Function GetWallSide(ByRef MyW As MOD_WallTemplate.WallInstance,
                                     ByRef DS As MOD_DesignSectionClass.DesignSection) As Int32
            Dim iWallSide As Int32 = 1
            Dim X As Double = Me.X0
            Dim Y As Double = Me.Y0
            If DS.AngleFromY <> 0 Then
                Call Mod_Math.Rotate_Coordinates(X, Y, DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, -RAD(DS.AngleFromY))
            End If
            If X <= MyW.X Then
                iWallSide = -1
            End If
            Return iWallSide
        End Function

        ''' <summary>
        ''' Starts from the basement floor level (grade minus basement depth). With no basements it
        ''' uses grade instead, and a base slab then lowers it by the slab thickness. Example:
        ''' GradeEL=100, Hb=6, two basements and FloorTBase=0.5 give 93.5; with nBasement=0 it gives
        ''' 99.5.
        ''' </summary>
        Public Function GetBaseElevation() As Double
            Dim EL0 As Double = Me.GradeEL - Me.Hb
            If Me.nBasement = 0 Then
                EL0 = Me.GradeEL
            End If
            If UseBaseSlab = True Then
                EL0 = EL0 - Me.FloorTBase
            End If
            Return EL0
        End Function

        ''' <summary>
        ''' Hands the same profile list to the basement, exterior and interior walls, in that order.
        ''' </summary>
        Public Sub Set_eCriticalBasicWalls(ByRef C As List(Of MOD_CriticalCrackinStrainProfile.CriticalCrackingStrainProfile))
            Me.BasementWall.Set_eCritical(C)
            Me.ExteriorWall.Set_eCritical(C)
            Me.InteriorWall.Set_eCritical(C)
        End Sub

        ''' <summary>
        ''' Seeds the summary with damage indices of -1, which the table builders treat as not
        ''' assessed, and DZmax of 0. If WallDamageResults is Nothing, the summary keeps these seed
        ''' values.
        ''' </summary>
        Public Sub SetCriticalBuildingDamageSummary()
            Dim T As New MOD_BuildingDamage.Building_SettlementDamage
            T.DamageIndex_BoscardinCording = -1
            T.DamageIndex_Hogging = -1
            T.DamageIndex_Cr = -1
            T.DamageIndexMax = -1
            T.DZmax = 0

            If Me.WallDamageResults Is Nothing = False Then
                For i As Int32 = 0 To Me.WallDamageResults.Count - 1
                    Dim Ti As New MOD_BuildingDamage.Building_SettlementDamage
                    ' The call with no arguments returns this wall's own maximum damage. The call
                    ' with two arguments merges it into the running summary T, which is passed
                    ' back as the new T.
                    Ti = Me.WallDamageResults(i).SetMaxBLDGsettlementDamage
                    T = Me.WallDamageResults(i).SetMaxBLDGsettlementDamage(Ti, T)
                    ' Stores each wall's maximum settlement on the wall itself before taking the
                    ' building-wide maximum. Because the running value starts at 0, the summary
                    ' DZmax never drops below 0.
                    Me.WallDamageResults(i).DZmax = Me.WallDamageResults(i).ReturnMaxSettlement()
                    T.DZmax = Math.Max(T.DZmax, Me.WallDamageResults(i).DZmax)
                Next
            End If
            Me.WallDamageSummary = T
        End Sub

        ''' <summary>
        ''' Builds a three-column table (parameter, units, value) of maximum damage measures. DX is
        ''' the upper bound of the row dimension: 10 covers the 11 fixed rows, a header adds 1, each
        ''' non-negative damage index adds 1, and positive cost adds 4. Example: header on,
        ''' DamageIndexMax=2, DamageIndex_Cr=1, the other indices -1, no cost gives DX=13. That is
        ''' header row 0, fixed rows 1 to 11, and category rows 12 and 13.
        ''' </summary>
        Shared Function GenerateDamageMaxSummaryTableOne(ByRef D As MOD_BuildingDamage.Building_SettlementDamage,
                                                            ByRef MyI As MODprojectInfo.ProjectInformation, Optional IncludeHeadersB As Boolean = True) As String(,)
            ' Area unit label used for the cost-per-area rows.
            Dim EE As String = MyI.UnitL & "2"
            ' Read every time, so DEEP_COST needs at least one entry even when no cost rows are
            ' written.
            Dim CUR As String = Project3D.DEEP_COST(0).CUR.DES
            Dim DX As Int32 = 10
            Dim i As Int32 = 0
            If IncludeHeadersB Then
                DX += 1
            End If
            If D.DamageIndexMax >= 0 Then
                DX += 1
                If D.DamageIndex_Cr >= 0 Then
                    DX += 1
                End If
                If D.DamageIndex_BoscardinCording >= 0 Then
                    DX += 1
                End If
                If D.DamageIndex_Hogging >= 0 Then
                    DX += 1
                End If
            End If
            If D.TotalCostAverageMax > 0 Then
                DX += 4
            End If
            Dim B(2, DX) As String
            If IncludeHeadersB Then
                B(0, i) = "Parameter"
                B(1, i) = "Units"
                B(2, i) = "Value"
                i += 1
            End If
            B(0, i) = "Max. horizontal strain: " & GREEK_Epsilon & ".H.Max"
            B(1, i) = " "
            ' Numeric results are stored in the string array through implicit conversion.
            B(2, i) = Math.Round(D.eH, 6)
            i += 1
            B(0, i) = "Max. tensile strain: " & GREEK_Epsilon & ".T.Max"
            B(1, i) = " "
            B(2, i) = Math.Round(D.eT, 6)
            i += 1
            B(0, i) = "Max. principal strain: " & GREEK_Epsilon & ".P.Max"
            B(1, i) = " "
            B(2, i) = Math.Round(D.eP, 6)
            i += 1
            B(0, i) = "Max. angular distortion: " & GREEK_BETA
            B(1, i) = "deg"
            ' Converts Beta from radians to degrees, for example 0.002 rad becomes 0.115 deg. The
            ' all-walls and all-buildings tables leave Beta unconverted.
            B(2, i) = Math.Round(D.Beta * 180 / Math.PI, 3)
            i += 1
            B(0, i) = "Max. out of plane rotation: " & GREEK_THETA & ".out"
            B(1, i) = "deg"
            B(2, i) = Math.Round(D.ROToutOfPlane * 180 / Math.PI, 3)
            i += 1
            B(0, i) = "Max. shear strain: " & GREEK_GAMMA & ".Max"
            B(1, i) = " "
            B(2, i) = Math.Round(D.gammaMax, 6)
            i += 1
            B(0, i) = "Ave. shear strain: " & GREEK_GAMMA & ".Ave"
            B(1, i) = " "
            B(2, i) = Math.Round(D.gammaAve, 6)
            i += 1
            B(0, i) = "Cumulative principal crack width C.p"
            B(1, i) = MyI.UnitD
            ' Crack widths are rounded to one decimal more than the project's RoundDX.
            B(2, i) = Math.Round(D.Cp, MyI.RoundDX + 1)
            i += 1
            B(0, i) = "Cumulative tensile crack width C.t"
            B(1, i) = MyI.UnitD
            B(2, i) = Math.Round(D.Ct, MyI.RoundDX + 1)
            i += 1
            B(0, i) = "Max principal crack width Cr.p.Max"
            B(1, i) = MyI.UnitD
            B(2, i) = Math.Round(D.CrPmax, MyI.RoundDX + 1)
            i += 1
            B(0, i) = "Max tensile crack width Cr.t.Max"
            B(1, i) = MyI.UnitD
            B(2, i) = Math.Round(D.CrTmax, MyI.RoundDX + 1)
            ' i still points at the last fixed row, so each optional row increments it before
            ' writing. These conditions must match the ones that sized DX above, or rows go out of
            ' bounds or stay empty.
            If D.DamageIndexMax >= 0 Then
                i += 1
                Dim DAM As New MOD_BuildingDamage.BuildingDamageAssessmentMethods
                B(0, i) = "Max. damage category"
                B(1, i) = " "
                B(2, i) = DAM.ReturnDamageCatDescribe(D.DamageIndexMax)
                If D.DamageIndex_Cr >= 0 Then
                    i += 1
                    B(0, i) = "Damage category crack width"
                    B(1, i) = " "
                    B(2, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_Cr)
                End If
                If D.DamageIndex_BoscardinCording >= 0 Then
                    i += 1
                    B(0, i) = "Damage category Boscardin Cording"
                    B(1, i) = " "
                    B(2, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_BoscardinCording)
                End If
                If D.DamageIndex_Hogging >= 0 Then
                    i += 1
                    B(0, i) = "Damage category Burland Hogging"
                    B(1, i) = " "
                    B(2, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_Hogging)
                End If
            End If

            ' Cost rows appear only for a strictly positive average total cost, the same test used
            ' when sizing DX.
            If D.TotalCostAverageMax > 0 Then
                i += 1
                B(0, i) = "Average unit estimated damage cost"
                B(1, i) = CUR & "/" & EE
                B(2, i) = Math.Round(D.UnitAreaCostAverage, 2)
                i += 1
                B(0, i) = "95% unit estimated damage cost"
                B(1, i) = CUR & "/" & EE
                B(2, i) = Math.Round(D.UnitAreaCost95percent, 2)
                i += 1
                B(0, i) = "Total average estimated damage cost"
                B(1, i) = CUR
                B(2, i) = Math.Round(D.TotalCostAverageMax, 2)
                i += 1
                B(0, i) = "Total 95% estimated damage cost"
                B(1, i) = CUR
                B(2, i) = Math.Round(D.TotalCost95percentMax, 2)
            End If

            Return B
        End Function

        ''' <summary>
        ''' Builds one row per wall result with 16 columns: stage description, strains, rotations,
        ''' crack widths and four damage categories. DX is Count-1, plus 1 for a header. With no
        ''' walls and no header, the row dimension is empty.
        ''' </summary>
        Function GenerateDamageMaxSummaryForAllWalls(ByRef MyI As MODprojectInfo.ProjectInformation, Optional IncludeHeadersB As Boolean = True) As String(,)
            ' Starts at -1 because every row write increments i first.
            Dim i As Int32 = -1
            Dim DX As Int32 = Me.WallDamageResults.Count - 1
            If IncludeHeadersB = True Then
                DX += 1
            End If

            Dim B(15, DX) As String
            If IncludeHeadersB = True Then
                i += 1
                B(0, i) = "Stage"
                B(1, i) = GREEK_Epsilon & ".H.Max"
                B(2, i) = GREEK_Epsilon & ".T.Max"
                B(3, i) = GREEK_Epsilon & ".P.Max"
                B(4, i) = GREEK_BETA
                B(5, i) = GREEK_THETA & ".out"
                B(6, i) = GREEK_GAMMA & ".Max"
                B(7, i) = GREEK_GAMMA & ".Ave"
                B(8, i) = "C.p (" & MyI.UnitD & ")"
                B(9, i) = "C.t (" & MyI.UnitD & ")"
                B(10, i) = "Cr.p (" & MyI.UnitD & ")"
                B(11, i) = "Cr.t (" & MyI.UnitD & ")"
                B(12, i) = "Damage Cat"
                B(13, i) = "Dam. Crack width"
                B(14, i) = "Dam. Boscardin"
                B(15, i) = "Dam. Burland"
            End If
            Dim DAM As New MOD_BuildingDamage.BuildingDamageAssessmentMethods
            For j As Int32 = 0 To Me.WallDamageResults.Count - 1
                Dim D As New MOD_BuildingDamage.Building_SettlementDamage
                ' Recomputes each wall's own maximum rather than reading the merged building
                ' summary. Beta and out-of-plane rotation are written unconverted, rounded to 6
                ' decimals.
                D = Me.WallDamageResults(j).SetMaxBLDGsettlementDamage()
                i += 1
                B(0, i) = Me.WallDamageResults(j).Describe
                B(1, i) = Math.Round(D.eH, 6)
                B(2, i) = Math.Round(D.eT, 6)
                B(3, i) = Math.Round(D.eP, 6)
                B(4, i) = Math.Round(D.Beta, 6)
                B(5, i) = Math.Round(D.ROToutOfPlane, 6)
                B(6, i) = Math.Round(D.gammaMax, 6)
                B(7, i) = Math.Round(D.gammaAve, 6)
                B(8, i) = Math.Round(D.Cp, MyI.RoundDX + 1)
                B(9, i) = Math.Round(D.Ct, MyI.RoundDX + 1)
                B(10, i) = Math.Round(D.CrPmax, MyI.RoundDX + 1)
                B(11, i) = Math.Round(D.CrTmax, MyI.RoundDX + 1)
                ' Category descriptions are written even for indices of -1, unlike the
                ' single-summary table, which leaves those rows out.
                B(12, i) = DAM.ReturnDamageCatDescribe(D.DamageIndexMax)
                B(13, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_Cr)
                B(14, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_BoscardinCording)
                B(15, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_Hogging)
            Next

            Return B
        End Function

        ''' <summary>
        ''' Builds one row per building followed by one row per extruded structure, from each one's
        ''' precomputed WallDamageSummary. The row upper bound is B1+B2 with a header and one less
        ''' without. Columns are 0 to 15, plus 16 to 19 when cost columns are requested. Example: 3
        ''' buildings, 2 structures, header and costs give AR(19,5): row 0 header, rows 1 to 3
        ''' buildings, rows 4 and 5 structures.
        ''' </summary>
        Function GenerateDamageMaxSummaryForAllBuildings(ByRef MyI As MODprojectInfo.ProjectInformation,
                                                                    ByRef B As List(Of Building), ByRef EXT As List(Of MOD_ExtrudedStructure.ExtrudedStructure),
                                                                    ByVal OptionIncludeCostColumns As Boolean,
                                                                    Optional IncludeHeadersB As Boolean = True) As String(,)
            Dim i As Int32 = -1
            Dim B1 = B.Count
            Dim B2 As Int32 = EXT.Count
            Dim DX As Int32 = B1 + B2
            If IncludeHeadersB = False Then
                DX += -1
            End If
            ' Stays 0 without cost columns, giving 16 columns.
            Dim iCosts As Int32
            If OptionIncludeCostColumns = True Then iCosts = 4
            Dim AR(15 + iCosts, DX) As String
            If IncludeHeadersB = True Then
                i += 1
                AR(0, i) = "Building"
                AR(1, i) = GREEK_Epsilon & ".H.Max"
                AR(2, i) = GREEK_Epsilon & ".T.Max"
                AR(3, i) = GREEK_Epsilon & ".P.Max"
                AR(4, i) = GREEK_BETA
                AR(5, i) = GREEK_THETA & ".out"
                AR(6, i) = GREEK_GAMMA & ".Max"
                AR(7, i) = GREEK_GAMMA & ".Ave"
                AR(8, i) = "C.p (" & MyI.UnitD & ")"
                AR(9, i) = "C.t (" & MyI.UnitD & ")"
                AR(10, i) = "Cr.p (" & MyI.UnitD & ")"
                AR(11, i) = "Cr.t (" & MyI.UnitD & ")"
                AR(12, i) = "Damage Category"
                AR(13, i) = "Dam. Crack width"
                AR(14, i) = "Dam. Boscardin"
                AR(15, i) = "Dam. Burland"
                If OptionIncludeCostColumns = True Then
                    AR(16, i) = "Ave. cost/" & MyI.UnitL & "2"
                    AR(17, i) = "95% cost/" & MyI.UnitL & "2"
                    ' The currency label comes from the first cost entry, read only when cost
                    ' columns are on.
                    AR(18, i) = "Total ave. cost " & Project3D.DEEP_COST(0).CUR.DES
                    AR(19, i) = "Total 95% cost " & Project3D.DEEP_COST(0).CUR.DES
                End If
            End If
            Dim DAM As New MOD_BuildingDamage.BuildingDamageAssessmentMethods
            ' The two loops differ only in the cost columns 16 to 19. A change to columns 0 to 15
            ' must be repeated in both, and in both structure loops below.
            If OptionIncludeCostColumns = True Then
                For j As Int32 = 0 To B.Count - 1
                    Dim D As New MOD_BuildingDamage.Building_SettlementDamage
                    D = B(j).WallDamageSummary
                    i += 1
                    AR(0, i) = B(j).Name
                    AR(1, i) = Math.Round(D.eH, 6)
                    AR(2, i) = Math.Round(D.eT, 6)
                    AR(3, i) = Math.Round(D.eP, 6)
                    AR(4, i) = Math.Round(D.Beta, 6)
                    AR(5, i) = Math.Round(D.ROToutOfPlane, 6)
                    AR(6, i) = Math.Round(D.gammaMax, 6)
                    AR(7, i) = Math.Round(D.gammaAve, 6)
                    AR(8, i) = Math.Round(D.Cp, MyI.RoundDX + 1)
                    AR(9, i) = Math.Round(D.Ct, MyI.RoundDX + 1)
                    AR(10, i) = Math.Round(D.CrPmax, MyI.RoundDX + 1)
                    AR(11, i) = Math.Round(D.CrTmax, MyI.RoundDX + 1)
                    AR(12, i) = DAM.ReturnDamageCatDescribe(D.DamageIndexMax)
                    AR(13, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_Cr)
                    AR(14, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_BoscardinCording)
                    AR(15, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_Hogging)
                    ' B(j).WallDamageSummary is the same summary already read into D.
                    AR(16, i) = Math.Round(B(j).WallDamageSummary.UnitAreaCostAverage, 2)
                    AR(17, i) = Math.Round(B(j).WallDamageSummary.UnitAreaCost95percent, 2)
                    AR(18, i) = Math.Round(B(j).WallDamageSummary.TotalCostAverageMax, 2)
                    AR(19, i) = Math.Round(B(j).WallDamageSummary.TotalCost95percentMax, 2)
                Next
            Else
                For j As Int32 = 0 To B.Count - 1
                    Dim D As New MOD_BuildingDamage.Building_SettlementDamage
                    D = B(j).WallDamageSummary
                    i += 1
                    AR(0, i) = B(j).Name
                    AR(1, i) = Math.Round(D.eH, 6)
                    AR(2, i) = Math.Round(D.eT, 6)
                    AR(3, i) = Math.Round(D.eP, 6)
                    AR(4, i) = Math.Round(D.Beta, 6)
                    AR(5, i) = Math.Round(D.ROToutOfPlane, 6)
                    AR(6, i) = Math.Round(D.gammaMax, 6)
                    AR(7, i) = Math.Round(D.gammaAve, 6)
                    AR(8, i) = Math.Round(D.Cp, MyI.RoundDX + 1)
                    AR(9, i) = Math.Round(D.Ct, MyI.RoundDX + 1)
                    AR(10, i) = Math.Round(D.CrPmax, MyI.RoundDX + 1)
                    AR(11, i) = Math.Round(D.CrTmax, MyI.RoundDX + 1)
                    AR(12, i) = DAM.ReturnDamageCatDescribe(D.DamageIndexMax)
                    AR(13, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_Cr)
                    AR(14, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_BoscardinCording)
                    AR(15, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_Hogging)
                Next
            End If
            ' Structure rows continue from the last building row because i is not reset.
            If OptionIncludeCostColumns = True Then
                For j As Int32 = 0 To EXT.Count - 1
                    Dim D As New MOD_BuildingDamage.Building_SettlementDamage
                    D = EXT(j).WallDamageSummary
                    i += 1
                    AR(0, i) = EXT(j).Name
                    AR(1, i) = Math.Round(D.eH, 6)
                    AR(2, i) = Math.Round(D.eT, 6)
                    AR(3, i) = Math.Round(D.eP, 6)
                    AR(4, i) = Math.Round(D.Beta, 6)
                    AR(5, i) = Math.Round(D.ROToutOfPlane, 6)
                    AR(6, i) = Math.Round(D.gammaMax, 6)
                    AR(7, i) = Math.Round(D.gammaAve, 6)
                    AR(8, i) = Math.Round(D.Cp, MyI.RoundDX + 1)
                    AR(9, i) = Math.Round(D.Ct, MyI.RoundDX + 1)
                    AR(10, i) = Math.Round(D.CrPmax, MyI.RoundDX + 1)
                    AR(11, i) = Math.Round(D.CrTmax, MyI.RoundDX + 1)
                    AR(12, i) = DAM.ReturnDamageCatDescribe(D.DamageIndexMax)
                    AR(13, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_Cr)
                    AR(14, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_BoscardinCording)
                    AR(15, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_Hogging)
                    AR(16, i) = Math.Round(D.UnitAreaCostAverage, 2)
                    AR(17, i) = Math.Round(D.UnitAreaCost95percent, 2)
                    AR(18, i) = Math.Round(D.TotalCostAverageMax, 2)
                    AR(19, i) = Math.Round(D.TotalCost95percentMax, 2)
                Next
            Else
                For j As Int32 = 0 To EXT.Count - 1
                    Dim D As New MOD_BuildingDamage.Building_SettlementDamage
                    D = EXT(j).WallDamageSummary
                    i += 1
                    AR(0, i) = EXT(j).Name
                    AR(1, i) = Math.Round(D.eH, 6)
                    AR(2, i) = Math.Round(D.eT, 6)
                    AR(3, i) = Math.Round(D.eP, 6)
                    AR(4, i) = Math.Round(D.Beta, 6)
                    AR(5, i) = Math.Round(D.ROToutOfPlane, 6)
                    AR(6, i) = Math.Round(D.gammaMax, 6)
                    AR(7, i) = Math.Round(D.gammaAve, 6)
                    AR(8, i) = Math.Round(D.Cp, MyI.RoundDX + 1)
                    AR(9, i) = Math.Round(D.Ct, MyI.RoundDX + 1)
                    AR(10, i) = Math.Round(D.CrPmax, MyI.RoundDX + 1)
                    AR(11, i) = Math.Round(D.CrTmax, MyI.RoundDX + 1)
                    AR(12, i) = DAM.ReturnDamageCatDescribe(D.DamageIndexMax)
                    AR(13, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_Cr)
                    AR(14, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_BoscardinCording)
                    AR(15, i) = DAM.ReturnDamageCatDescribe(D.DamageIndex_Hogging)
                Next
            End If
            Return AR
        End Function
        ''' <summary>
        ''' Appends one (Beta, eH) point per selected result to x and y, growing both arrays and
        ''' keeping what they already hold. New points start after x's upper bound, so y must be as
        ''' long as x on entry. Only wall results with LoadBearingType 1 contribute.
        ''' </summary>
        Shared Sub GenerateBoscardinPoints(ByRef x() As Double,
                                            ByRef y() As Double, ByRef RES As List(Of MOD_BuildingDamage.BuildingWallSettlementResults),
                                             Optional ByRef MyN1 As Int32 = -1)
            ' With no wall results, both arrays are left untouched.
            If RES.Count = 0 Then Exit Sub
            Dim i As Int32 = -1
            If x Is Nothing = False Then
                i = x.GetUpperBound(0)
            End If

            ' A negative MyN1 plots every result of each wall; otherwise only the result at MyN1
            ' is plotted.
            If MyN1 < 0 Then
                For j As Int32 = 0 To RES.Count - 1
                    If RES(j).LoadBearingType = 1 Then
                        For n As Int32 = 0 To RES(j).RES.Count - 1
                            i += 1
                            ' Both arrays grow by one element per point and keep their contents.
                            ReDim Preserve x(i)
                            ReDim Preserve y(i)
                            x(i) = RES(j).RES(n).SettleDamage.Beta
                            y(i) = RES(j).RES(n).SettleDamage.eH
                        Next
                    End If
                Next
            Else
                For j As Int32 = 0 To RES.Count - 1
                    If RES(j).LoadBearingType = 1 Then
                        ' Clamps the requested index to the wall's last result. Example: MyN1=5
                        ' with 3 results uses index 2.
                        Dim n As Int32 = Math.Min(MyN1, RES(j).RES.Count - 1)
                        i += 1
                        ReDim Preserve x(i)
                        ReDim Preserve y(i)
                        x(i) = RES(j).RES(n).SettleDamage.Beta
                        y(i) = RES(j).RES(n).SettleDamage.eH
                    End If
                Next
            End If

        End Sub

        ''' <summary>
        ''' Appends hogging points: only results with negative Beta are kept, plotted as |Beta|
        ''' against eH. Results with Beta of 0 or above are skipped. Example: Beta=-0.001 becomes
        ''' x=0.001. Array growth, the start index, the LoadBearingType 1 filter and the MyN1
        ''' selection work as in GenerateBoscardinPoints.
        ''' </summary>
        Shared Sub GenerateHoggingPoints(ByRef x() As Double,
                                                ByRef y() As Double, ByRef RES As List(Of MOD_BuildingDamage.BuildingWallSettlementResults),
                                                 Optional ByRef MyN1 As Int32 = -1)
            If RES.Count = 0 Then Exit Sub
            Dim i As Int32 = -1
            If x Is Nothing = False Then
                i = x.GetUpperBound(0)
            End If

            If MyN1 < 0 Then
                For j As Int32 = 0 To RES.Count - 1
                    If RES(j).LoadBearingType = 1 Then
                        For n As Int32 = 0 To RES(j).RES.Count - 1
                            If RES(j).RES(n).SettleDamage.Beta < 0 Then
                                i += 1
                                ReDim Preserve x(i)
                                ReDim Preserve y(i)
                                ' Taking the absolute value puts every hogging point on the
                                ' positive Beta axis.
                                x(i) = Math.Abs(RES(j).RES(n).SettleDamage.Beta)
                                y(i) = RES(j).RES(n).SettleDamage.eH
                            End If
                        Next
                    End If
                Next
            Else
                For j As Int32 = 0 To RES.Count - 1
                    If RES(j).LoadBearingType = 1 Then
                        ' Same clamping as the Boscardin version; the clamped result is then
                        ' plotted only if its Beta is negative.
                        Dim n As Int32 = Math.Min(MyN1, RES(j).RES.Count - 1)
                        If RES(j).RES(n).SettleDamage.Beta < 0 Then
                            i += 1
                            ReDim Preserve x(i)
                            ReDim Preserve y(i)
                            x(i) = Math.Abs(RES(j).RES(n).SettleDamage.Beta)
                            y(i) = RES(j).RES(n).SettleDamage.eH
                        End If
                    End If
                Next
            End If

        End Sub

    End Class
End Module

End Namespace
