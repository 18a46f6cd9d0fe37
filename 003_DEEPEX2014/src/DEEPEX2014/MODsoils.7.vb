' Turns field-test readings (SPT counts, cone resistance, limit pressure, vane values) into soil
' and rock parameters through fixed empirical fits, and looks up a coefficient by interpolating in
' a text table. Each estimator works in the base unit set (MyU = 2), which maps to UnitConvert(1),
' and scales by a ratio of UnitConvert entries to the caller's set before rounding. Overloads
' taking a MyXML_Result repeat the same calculation and also append the formula and result to that
' report. The table lookup serializes callers through the module flag KpTableIsBeingRead, waiting
' while it is set and clearing it when done.
Imports DEEPEX2014.MODprojectInfo.ProjectInformation
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MODsoils


#Region "Soil RockType Variables"
#End Region



    ''' <summary>
    ''' Returns a coefficient by interpolating in TABBUTEE_Table.TXT along three axes. B = |Dval/FR|
    ''' picks one or two blocks of rows. C = Bval/FR, clamped to [-1, 1], picks a row pair in steps
    ''' of 0.1. FR picks two columns two units apart. Angles are handled in degrees and converted
    ''' first when IsRad is True. FR = 0 always returns 1. An exception inside leaves the result at
    ''' 1 or at its last assigned value.
    ''' </summary>
    Public Function Kp_ButteeTable_OLD(ByRef Bval As Double, ByRef Dval As Double, ByRef FRval As Double, ByRef IsRad As Boolean, ByRef GetToHorizontalB As Boolean) As Double
        Dim myVal1 As Double = Bval
        Dim myVal2 As Double = Dval
        Dim FR As Double = FRval
        If IsRad = True Then
            myVal1 *= 180 / Math.PI
            myVal2 *= 180 / Math.PI
            FR *= 180 / Math.PI
        End If
        Dim V As String
        Dim i2 As Integer, N As Integer, i3 As Integer, ii As Integer
        Dim CondA As Integer, CondB As Integer, tmpIs As Integer, tmpIe As Integer
        Dim vSTR() As String, vSTR2 As String
        Kp_ButteeTable_OLD = 1
        Try
            Dim B As Double = 0
            ' B stays 0 when FR is 0, which sends the read loop down the single-block path; the
            ' result is overwritten with 1 at the end anyway.
            If FR <> 0 Then B = Math.Abs(-myVal2 / FR)
            Dim Bup As Integer, Bnext As Integer, C As Double
            Dim Cup As Double, Cval As Double, kup As Integer, kval As Integer, xstart As Double, xend As Double
            Dim D As Double, D2 As Double, DupS As Double, DupE As Double, DlowS As Double, DlowE As Double
            Dim TMPa As Double, TMPb As Double, YvalA As Double, YvalB As Double
            ' File number 201 is reused on every call; closing it first releases it if it was left
            ' open, and the error raised when it is not open is swallowed.
            N = 201

            V = ParentDirectory
            V &= "TXTdata\TABBUTEE_Table.TXT"

            ' Waits in 0.1 steps until no lookup holds the shared flag, then takes it; the flag is
            ' cleared after the outer Try, so a failed lookup still releases it.
            Do Until KpTableIsBeingRead = False
                wait(0.1)
            Loop
            KpTableIsBeingRead = True

            Try
                FileClose(N)
            Catch ex As Exception
            End Try

            FileOpen(N, V, OpenMode.Input)
            i3 = -1
            Do Until EOF(N)
                i3 += 1
                ReDim Preserve vSTR(i3)

                ' A tab is appended so the last field on each line is tab-closed like the others
                ' when GetString_SkipChar counts fields; decimal marks are then adjusted, with '.'
                ' as the table's mark, before CDbl reads them.
                vSTR(i3) = LineInput(N) + Chr(9)
                Smart_DecimalStringReplace(vSTR(i3), ".")

                ' With B = 0 only the first block is needed, so reading stops once row index
                ' Item_RockType_Schist is stored, and rows 2 up to Item_RockType_Chalk - 1 become
                ' the search range; for B > 0 the whole file is read and the range is set below.
                If B = 0 And i3 = Item_RockType_Schist Then
                    CondA = 2
                    CondB = Item_RockType_Chalk
                    Exit Do
                End If
            Loop
            ii = ii
            ' C is clamped to [-1, 1] to match the row labels -1, -0.9, ..., 1 that the row search
            ' below steps through.
            If FR <> 0 Then C = myVal1 / FR
            C = Math.Max(C, -1)
            C = Math.Min(C, +1)
            ' B is stepped by 0.1 per block. Math.Floor picks the block at or below B, and
            ' the cap of 10 sends any B above 1 to the last block.
            kup = CInt(Math.Floor(B / 0.1))
            ' kval is the block above kup, and both get the same cap, so at or past the top they
            ' name the same block: the second pass and the final blend are then skipped. Example:
            ' B = 0.35 gives kup = 3, kval = 4, Cup = 0.3, Cval = 0.4.
            kval = kup + 1
            kup = Math.Min(kup, Item_RockType_Diabase)
            kval = Math.Min(kval, Item_RockType_Diabase)
            Cup = 0.1 * kup
            Cval = 0.1 * kval
            ' Columns step FR by 2: Bup = floor(FR/2) is the column at or below FR, read at field
            ' index Bup + 2, and Bnext is the next one, each capped. Example: FR = 31 gives Bup =
            ' 15, DupS = 30, Bnext = 16, DupE = 32, so fields 17 and 18 are read.
            Bup = CInt(Math.Floor(FR / 2))
            Bup = Math.Min(Bup, Item_RockType_Phyllite)
            DupS = Bup * 2
            Bnext = Bup + 1
            Bnext = Math.Min(Bnext, Item_RockType_Migmatite)
            DupE = Bnext * 2
            ' For B = 0 the second range equals the first, which tells the second pass to skip;
            ' for B > 0 each block spans Item_RockType_Breccia rows starting at 2 + block ×
            ' Item_RockType_Schist.
            tmpIs = CondA : tmpIe = CondB
            If B > 0 Then
                CondA = 2 + kup * Item_RockType_Schist
                CondB = CondA + Item_RockType_Breccia
                tmpIs = 2 + kval * Item_RockType_Schist
                tmpIe = tmpIs + Item_RockType_Breccia
            End If
            ii = ii

            ' Finds the row pair whose labels -1 + 0.1 × offset bracket C; at an exact boundary
            ' the lower pair wins. Example: C = 0.25 stops at offset 12, with TMPa = 0.2 and TMPb
            ' = 0.3. Rows ii and ii + 1 each give their Bup and Bnext column values.
            For ii = CondA To CondB - 1
                TMPa = -1 + (ii - CondA) * 0.1
                TMPb = -1 + (ii + 1 - CondA) * 0.1
                If C >= TMPa And C <= TMPb Then
                    vSTR2 = GetString_SkipChar(vSTR(ii), 0, Chr(9), Chr(9), Bup + 2, i2)
                    YvalA = CDbl(vSTR2)
                    vSTR2 = GetString_SkipChar(vSTR(ii), 0, Chr(9), Chr(9), Bnext + 2, i2)
                    YvalB = CDbl(vSTR2)
                    vSTR2 = GetString_SkipChar(vSTR(ii + 1), 0, Chr(9), Chr(9), Bup + 2, i2)
                    DlowS = CDbl(vSTR2)
                    vSTR2 = GetString_SkipChar(vSTR(ii + 1), 0, Chr(9), Chr(9), Bnext + 2, i2)
                    DlowE = CDbl(vSTR2)
                    Exit For
                End If
            Next
            ' Rounding turns the computed 0.1 multiples into exact tenths before they serve as
            ' interpolation bounds.
            TMPa = Math.Round(TMPa, 1)
            TMPb = Math.Round(TMPb, 1)
            ' xstart and xend are the two rows' values at FR between DupS and DupE; D is then
            ' taken between them at C, giving the value for block kup.
            xstart = Find_VALinBetweenX(FR, DupS, YvalA, DupE, YvalB)
            xend = Find_VALinBetweenX(FR, DupS, DlowS, DupE, DlowE)
            D = Find_VALinBetweenX(C, TMPa, xstart, TMPb, xend)
            D2 = D

            ' Repeats the same row search and two-way interpolation inside block kval, giving D2;
            ' with no second block D2 stays equal to D.
            If tmpIs <> CondA Then
                For ii = tmpIs To tmpIe - 1
                    TMPa = -1 + (ii - tmpIs) * 0.1
                    TMPb = -1 + (ii + 1 - tmpIs) * 0.1
                    If C >= TMPa And C <= TMPb Then
                        vSTR2 = GetString_SkipChar(vSTR(ii), 0, Chr(9), Chr(9), Bup + 2, i2)
                        YvalA = CDbl(vSTR2)
                        vSTR2 = GetString_SkipChar(vSTR(ii), 0, Chr(9), Chr(9), Bnext + 2, i2)
                        YvalB = CDbl(vSTR2)
                        vSTR2 = GetString_SkipChar(vSTR(ii + 1), 0, Chr(9), Chr(9), Bup + 2, i2)
                        DlowS = CDbl(vSTR2)
                        vSTR2 = GetString_SkipChar(vSTR(ii + 1), 0, Chr(9), Chr(9), Bnext + 2, i2)
                        DlowE = CDbl(vSTR2)
                        Exit For
                    End If
                Next
                xstart = Find_VALinBetweenX(FR, DupS, YvalA, DupE, YvalB)
                xend = Find_VALinBetweenX(FR, DupS, DlowS, DupE, DlowE)
                TMPa = Math.Round(TMPa, 1)
                TMPb = Math.Round(TMPb, 1)
                D2 = Find_VALinBetweenX(C, TMPa, xstart, TMPb, xend)
            End If

            Cup = Math.Round(Cup, 1)
            Cval = Math.Round(Cval, 1)
            ' The last step blends D and D2 at B between Cup and Cval; when both name the same
            ' block there is nothing to blend, so D is returned directly.
            If Cup <> Cval Then
                Kp_ButteeTable_OLD = Find_VALinBetweenX(B, Cup, D, Cval, D2)
            Else
                Kp_ButteeTable_OLD = D
            End If
            ' Projects the result by cos(Dval), with Dval in degrees at this point.
            If GetToHorizontalB = True Then
                Kp_ButteeTable_OLD *= Math.Cos(myVal2 * Math.PI / 180)
            End If
            If FR = 0 Then Kp_ButteeTable_OLD = 1
        Catch ex As Exception
        End Try
        ' The file and the shared flag are released outside the Try, so a failed lookup does not
        ' block later ones.
        Try
            FileClose(N)
        Catch ex As Exception
        End Try
        KpTableIsBeingRead = False
    End Function

#Region "Manual Of Estimating Soils Correlations 2006"
#Region "Young's Modulus E for Cohesionless Soils"
    ''' <summary>
    ''' Each E estimator in this region computes in the base unit set with a factor of 1000. For any
    ''' MyU other than 2 it scales by UnitConvert(1).S / UnitConvert(MyU - 1).S, then rounds to one
    ''' decimal. Example: Nspt = 10 and v = 0.3 give 10 × 2.6 × 1000 = 26000 before conversion.
    ''' </summary>
    Public Function Soil_EST_E_RandolphNSPT(ByRef Nspt As Double, ByRef v As Double, ByRef MyU As Integer) As Double
        Soil_EST_E_RandolphNSPT = Nspt * (2 * (1 + v)) * 1000  '// From Randolph & Stewart (1994), SPT penetration resistance in t / m²
        If MyU <> 2 Then
            Soil_EST_E_RandolphNSPT *= UnitConvert(1).S / UnitConvert(MyU - 1).S
        End If
        Soil_EST_E_RandolphNSPT = Math.Round(Soil_EST_E_RandolphNSPT, 1)
    End Function

    ''' <summary>
    ''' Example: Nspt = 20 gives (18 + 15) × 1000 = 33000 in the base set.
    ''' </summary>
    Public Function Soil_EST_E_DApollonia1970(ByRef Nspt As Double, MyU As Integer) As Double
        Soil_EST_E_DApollonia1970 = (18 + 0.75 * Nspt) * 1000  '// D'Apollonia (1970)
        If MyU <> 2 Then
            Soil_EST_E_DApollonia1970 *= UnitConvert(1).S / UnitConvert(MyU - 1).S
        End If
        Soil_EST_E_DApollonia1970 = Math.Round(Soil_EST_E_DApollonia1970, 1)
    End Function

    Public Function Soil_EST_E_BowlesSandGravel1(ByRef Nspt As Double, MyU As Integer) As Double
        Soil_EST_E_BowlesSandGravel1 = 1.2 * (Nspt + 6) * 1000  '// Bowles (1996), Foundation Analysis and Design Table 4-6
        If MyU <> 2 Then
            Soil_EST_E_BowlesSandGravel1 *= UnitConvert(1).S / UnitConvert(MyU - 1).S
        End If
        Soil_EST_E_BowlesSandGravel1 = Math.Round(Soil_EST_E_BowlesSandGravel1, 1)
    End Function

    ''' <summary>
    ''' The slope stays 0.6 but 2 is added from Nspt = 15 up, so the result jumps there: Nspt = 14
    ''' gives 12000 and Nspt = 15 gives 14600.
    ''' </summary>
    Public Function Soil_EST_E_BowlesSandGravel2(ByRef Nspt As Double, MyU As Integer) As Double
        If Nspt < 15 Then
            Soil_EST_E_BowlesSandGravel2 = 0.6 * (Nspt + 6) * 1000  '// Bowles (1996), Foundation Analysis and Design Table 4-6
        Else
            Soil_EST_E_BowlesSandGravel2 = (0.6 * (Nspt + 6) + 2) * 1000
        End If
        If MyU <> 2 Then
            Soil_EST_E_BowlesSandGravel2 *= UnitConvert(1).S / UnitConvert(MyU - 1).S
        End If
        Soil_EST_E_BowlesSandGravel2 = Math.Round(Soil_EST_E_BowlesSandGravel2, 1)
    End Function

    Public Function Soil_EST_E_BowlesSiltySand(ByRef Nspt As Double, MyU As Integer) As Double
        Soil_EST_E_BowlesSiltySand = 0.3 * (Nspt + 6) * 1000  '// Bowles (1996), Foundation Analysis and Design Table 4-6
        If MyU <> 2 Then
            Soil_EST_E_BowlesSiltySand *= UnitConvert(1).S / UnitConvert(MyU - 1).S
        End If
        Soil_EST_E_BowlesSiltySand = Math.Round(Soil_EST_E_BowlesSiltySand, 1)
    End Function

    Public Function Soil_EST_E_25NSPT(ByRef Nspt As Double, ByRef MyU As Integer) As Double
        Soil_EST_E_25NSPT = Nspt * 2.5 * 1000  '// Vesic (1970) for Dense Silty Sand, Stokoe (1974), frequently quoted in original work of Bowles(1996) 
        If MyU <> 2 Then
            Soil_EST_E_25NSPT *= UnitConvert(1).S / UnitConvert(MyU - 1).S
        End If
        Soil_EST_E_25NSPT = Math.Round(Soil_EST_E_25NSPT, 1)
    End Function
#End Region

#Region "Young's Moduls E from Cone Data qC in Cohesionless Soils"
    ''' <summary>
    ''' Uses the same conversion as the SPT estimators but returns the value unrounded. Example: qC
    ''' = 2 gives 11000 before conversion.
    ''' </summary>
    Public Function Soil_EST_E_qC(ByRef qC As Double, ByRef v As Double, ByRef MyU As Integer) As Double
        'Used by Robertson & Campanella (1983) employing Schmertmann (1970)
        Soil_EST_E_qC = 5.5 * qC * 1000
        If MyU <> 2 Then
            Soil_EST_E_qC *= UnitConvert(1).S / UnitConvert(MyU - 1).S
        End If
    End Function
#End Region

#Region "Estimation of DR in Cohesionless Soils"
    ''' <summary>
    ''' Cubic fit of relative density in percent against N, capped at 100. Example: N = 20 gives
    ''' (1398.4 - 15920.4 + 64276 + 2436.5) / 1000 = 52.19.
    ''' </summary>
    Public Function Soil_EST_DR_Sand_Nspt(ByRef N As Double) As Double
        Soil_EST_DR_Sand_Nspt = Math.Min(100, (0.1748 * N ^ 3 - 39.801 * N ^ 2 + 3213.8 * N + 2436.5) / 1000)
    End Function

    ''' <summary>
    ''' Same cubic and cap as the plain overload, plus a heading and the formula with the result
    ''' rounded to three decimals written to MyXML.
    ''' </summary>
    Public Function Soil_EST_DR_Sand_Nspt(ByRef N As Double, ByRef MyXML As MyXML_Result) As Double
        MyXML.Add_SimpleText("Relative density from Manual of Estimating Soil Parameters, Table 2-9, fitting:")
        Soil_EST_DR_Sand_Nspt = Math.Min((0.1748 * N ^ 3 - 39.801 * N ^ 2 + 3213.8 * N + 2436.5) / 1000, 100)
        MyXML.Add_ThreeParameterMerge("DR", "", "0.0001748 N", "SPT", "3", "-", "", "0.039801 N", "SPT", "2", "+", "0.2436.5", "", "", "", CStr(Math.Round(Soil_EST_DR_Sand_Nspt, 3)), "%")
    End Function

    Public Function Soil_EST_DR_Sand_Qc_Jamiolkowski1988(ByRef qC As Double, ByRef SVE As Double, ByRef MyU As Integer) As Double
        'From Holtz & Kovacs (1981), p. 235: qC, SVE in kN/m², see Marchetti (2001), p. 2
        'Where qC is in kPa and SVE is the effective vertical stress in kPa
        'MUST BE CONVERTED for other values of U
        Dim SVEconv As Double = 98.07   '*** Overburden Pressure at 10 m depth

        ' SVEconv is the reference pressure converted to the caller's set, so qC / sqrt(SVEconv ×
        ' SVE) is unitless when qC and SVE share that set. Example in the base set: SVE = 98.07
        ' and qC = 9807 give log10(100) = 2 and DR = 68.
        Try
            If MyU <> 2 Then
                SVEconv *= UnitConvert(1).S / UnitConvert(MyU - 1).S
            End If
            Soil_EST_DR_Sand_Qc_Jamiolkowski1988 = 68 * (Math.Log10(qC / Math.Sqrt(SVEconv * SVE)) - 1)
        Catch ex As Exception
            Soil_EST_DR_Sand_Qc_Jamiolkowski1988 = 0
        End Try
        ' The result is clamped to 0..100 percent; qC = 0 makes Log10 return negative infinity
        ' rather than throw, and the clamp turns that into 0.
        Soil_EST_DR_Sand_Qc_Jamiolkowski1988 = Math.Max(Soil_EST_DR_Sand_Qc_Jamiolkowski1988, 0)
        Soil_EST_DR_Sand_Qc_Jamiolkowski1988 = Math.Min(Soil_EST_DR_Sand_Qc_Jamiolkowski1988, 100)
        Soil_EST_DR_Sand_Qc_Jamiolkowski1988 = Math.Round(Soil_EST_DR_Sand_Qc_Jamiolkowski1988, 2)
    End Function
#End Region

#Region "Estimation of FR in Cohesionless Soils"
    ''' <summary>
    ''' Quartic fit of the angle in degrees against N, with no unit input. Example: N = 0 gives
    ''' 26000000 / 1000000 = 26.
    ''' </summary>
    Public Function Soil_EST_FR_Sand_Nspt(ByRef N As Double) As Double
        Soil_EST_FR_Sand_Nspt = (-0.336 * N ^ 4 + 60.427 * N ^ 3 - 5064 * N ^ 2 + 438724 * N + 26000000) / 1000000
    End Function

    ''' <summary>
    ''' Rises from 53.881 - 27.6034 = 26.28 at N = 0 toward 53.881 as N grows.
    ''' </summary>
    Public Function Soil_EST_FR_Peck1974_Nspt(ByRef N As Double) As Double
        Soil_EST_FR_Peck1974_Nspt = 53.881 - 27.6034 * Math.Exp(-0.0147 * N)
    End Function
#End Region

#Region "Estimation Of Gamma_t in cohesionless Soils"
    ''' <summary>
    ''' Unit weight is interpolated linearly between Gmin at DR = 0 and GMax at DR = 1. DR is N / 30
    ''' for Type 2 and the cubic percent fit otherwise. MyU of 2 and above uses the 17 to 24 range
    ''' scaled by the g ratio and rounds to one decimal. MyU = 1 uses its own 100 to 140 range
    ''' unconverted and rounds to whole numbers. Type 0 caps DR at 1.1, so its weight can pass GMax
    ''' by 10% of the range.
    ''' </summary>
    Public Function Soil_EST_GT_Nspt(ByRef Nspt As Double, ByVal Type As Integer, ByRef MyU As Double) As Double
        '0 = Loose, 1= Medium, 2 =Dense
        Dim GMax As Double, Gmin As Double, DR As Double, RoundF As Integer = 0
        If Type = 2 Then
            DR = Nspt / 30
        Else
            DR = Soil_EST_DR_Sand_Nspt(Nspt) / 100
        End If
        If MyU >= 2 Then
            RoundF = 1
            Select Case Type
                Case 0
                    GMax = 22 : Gmin = 18
                    DR = Math.Min(DR, 1.1)
                Case 1
                    GMax = 22 : Gmin = 18
                    DR = Math.Min(DR, 1)
                Case 2
                    GMax = 24 : Gmin = 17
                    DR = Math.Min(DR, 1)
            End Select
            GMax *= UnitConvert(1).g / UnitConvert(MyU - 1).g
            Gmin *= UnitConvert(1).g / UnitConvert(MyU - 1).g
        End If
        If MyU = 1 Then
            Select Case Type
                Case 0
                    GMax = 130 : Gmin = 105
                    DR = Math.Min(DR, 1.1)
                Case 1
                    GMax = 140 : Gmin = 100
                    DR = Math.Min(DR, 1)
                Case 2
                    GMax = 140 : Gmin = 105
                    DR = Math.Min(DR, 1)
            End Select
        End If
        ' Example in the base set with Type 1 and Nspt = 20: DR = 0.5219, so 18 + 0.5219 × 4 =
        ' 20.09, rounded to 20.1.
        Soil_EST_GT_Nspt = Math.Round(DR * (GMax - Gmin) + Gmin, RoundF)
    End Function

    ''' <summary>
    ''' Same interpolation as the overload above, but DR is ByRef. When DR_IS_DEFINED is False, DR
    ''' is computed here and written back. In either case the cap below also changes the caller's
    ''' value. The shown weights use MyI.RoundF, while the returned value is rounded to one decimal
    ''' for every unit set.
    ''' </summary>
    Public Function Soil_EST_GT_Nspt(ByRef Nspt As Double, ByVal Type As Integer, ByRef MyU As Double, ByRef DR As Double, ByRef MyXML As MyXML_Result, DR_IS_DEFINED As Boolean, ByRef MyI As ProjectInformation) As Double
        '0 = Loose, 1= Medium, 2 =Dense
        Dim GMax As Double, Gmin As Double, RoundF As Integer = 1
        If Not DR_IS_DEFINED Then
            If Type = 2 Then
                DR = Nspt / 30
                MyXML.Add_FractionSimple("DR", "", "", "N", "SPT", "", "", "30", "", "", "", DR, " for clays")
            Else
                DR = Soil_EST_DR_Sand_Nspt(Nspt, MyXML) / 100
            End If
        End If

        If MyU >= 2 Then
            RoundF = 1
            Select Case Type
                Case 0
                    GMax = 22 : Gmin = 18
                    DR = Math.Min(DR, 1.1)
                Case 1
                    GMax = 22 : Gmin = 18
                    DR = Math.Min(DR, 1)
                Case 2
                    GMax = 24 : Gmin = 17
                    DR = Math.Min(DR, 1)
            End Select
            GMax *= UnitConvert(1).g / UnitConvert(MyU - 1).g
            Gmin *= UnitConvert(1).g / UnitConvert(MyU - 1).g
        End If

        If MyU = 1 Then
            Select Case Type
                Case 0
                    GMax = 130 : Gmin = 105
                    DR = Math.Min(DR, 1.1)
                Case 1
                    GMax = 140 : Gmin = 100
                    DR = Math.Min(DR, 1)
                Case 2
                    GMax = 140 : Gmin = 105
                    DR = Math.Min(DR, 1)
            End Select
            MyXML.Add_SimpleEqual("Max weight for 100% DR " & GREEK_GAMMA, "max", CStr(Math.Round(GMax, MyI.RoundF + 1)), "")
            MyXML.Add_SimpleEqual("Min weight for 0% DR " & GREEK_GAMMA, "min", CStr(Math.Round(Gmin, MyI.RoundF + 1)), "")
        End If
        Soil_EST_GT_Nspt = Math.Round(DR * (GMax - Gmin) + Gmin, RoundF)
        MyXML.Add_ThreeParameterMerge(GREEK_GAMMA, "t", "DR (" & GREEK_GAMMA, "max", "", "-", "", GREEK_GAMMA, "min", "", ") + ", GREEK_GAMMA, "min", "", "", CStr(Math.Round(Soil_EST_GT_Nspt, MyI.RoundF)), "")
    End Function
#End Region

#Region "Estimation of NSPT in Cohesionless Soils"
    ''' <summary>
    ''' PA returns the reference 98 converted to the caller's set through the ByRef parameter. The
    ''' count is then scaled by nEFF / 60 and by (PA / sve)^0.58. Example: Nspt = 10, nEFF = 60 and
    ''' sve equal to PA give 10.
    ''' </summary>
    Public Function Soil_EST_N60_LiaoWhitman(ByRef Nspt As Double, ByRef sve As Double, ByRef nEFF As Double, ByRef MyU As Integer, ByRef PA As Double) As Double
        'From Abou-Matar and Goble (1997), Based on Liao and Whitman (1986)
        'Liao and Whitman (1986) use P0 as 1 kg/cm²
        'Abou-Matar and Goble (1997) use 09.8 N/cm²
        Dim tmp1 As Double = 98.0
        Dim c As Double = 1
        If MyU <> 2 Then
            c = UnitConvert(1).S / UnitConvert(MyU - 1).S
        End If
        PA = tmp1 * c

        Try
            Soil_EST_N60_LiaoWhitman = Nspt * (nEFF / 60) * ((PA / sve) ^ 0.58)
        Catch ex As Exception
            Soil_EST_N60_LiaoWhitman = 0
        End Try
    End Function

    ''' <summary>
    ''' Repeats the plain overload's calculation and adds the formula to MyXL; on an exception both
    ''' the result and the logged value are 0.
    ''' </summary>
    Public Function Soil_EST_N60_LiaoWhitman(ByRef Nspt As Double, ByRef sve As Double, ByRef nEFF As Double, ByRef MyU As Integer, ByRef PA As Double, ByRef MyXL As MyXML_Result) As Double
        'From Abou-Matar and Goble (1997), Based on Liao and Whitman (1986)
        'Liao and Whitman (1986) use P0 as 1 kg/cm²
        'Abou-Matar and Goble (1997) use 09.8 N/cm²
        Dim tmp1 As Double = 98.0
        Dim c As Double = 1
        If MyU <> 2 Then
            c = UnitConvert(1).S / UnitConvert(MyU - 1).S
        End If
        PA = tmp1 * c

        Try
            Soil_EST_N60_LiaoWhitman = Nspt * (nEFF / 60) * ((PA / sve) ^ 0.58)
            ' Each index pairs a symbol fragment in SSTR1 with its subscript in SSTR2, in the
            ' printed formula's reading order.
            Dim SSTR1(5), SSTR2(5), sOp(5), sOpL(5), SSTR3(5) As String
            SSTR1(0) = "N" : SSTR2(0) = "SPT"
            SSTR1(1) = "(n" & GREEK_Sigma : SSTR2(1) = "Eff"
            SSTR1(2) = "/60)" : SSTR2(2) = ""
            SSTR1(3) = "(P" : SSTR2(3) = "REF"
            SSTR1(4) = "/" & GREEK_Sigma : SSTR2(4) = "ve"
            SSTR1(5) = ")" : sOp(5) = "0.58"
            MyXL.Add_MergeGeneric("N", "60", sOpL, SSTR1, SSTR2, SSTR3, CStr(Math.Round(Soil_EST_N60_LiaoWhitman, 3)), "Liao Whitman corrected SPT")
        Catch ex As Exception
            Soil_EST_N60_LiaoWhitman = 0
            MyXL.Add_SimpleEqual("N", "60", "0", " corrected SPT")
        End Try
    End Function

    ''' <summary>
    ''' Uses the same expression and PA conversion as Soil_EST_N60_LiaoWhitman, so both return the
    ''' same value for the same input.
    ''' </summary>
    Public Function Soil_EST_N60_Jamiolkowski(ByRef Nspt As Double, ByRef sve As Double, ByRef nEFF As Double, ByRef MyU As Integer, ByRef PA As Double) As Double
        'From the corrected SPT for the difference in energy, Skempton (1986)
        Dim tmp1 As Double = 98.0
        Dim c As Double = 1
        If MyU <> 2 Then
            c = UnitConvert(1).S / UnitConvert(MyU - 1).S
        End If
        PA = tmp1 * c

        Try
            Soil_EST_N60_Jamiolkowski = Nspt * (nEFF / 60) * ((PA / sve) ^ 0.58)
        Catch ex As Exception
            Soil_EST_N60_Jamiolkowski = 0
        End Try
    End Function
#End Region

#Region "Estimation of Bond Strength in Weathered Rock"
    ''' <summary>
    ''' PL is scaled by UnitConvert(MyU - 1).fc / UnitConvert(1).fc into the base set, where 14 q (6
    ''' - q) is evaluated. It peaks at q = 3 with 126 and is clamped to 0 at or beyond q = 6.
    ''' Example: q = 2 gives 14 × 2 × 4 = 112. The result is converted back per unit set and rounded
    ''' to that set's rS digits.
    ''' </summary>
    Public Function Soil_EST_BondPL_FHWA2003(ByRef PL As Double, ByVal MyU As Integer) As Double
        'Barley (1997), FHWA-IF-03-016 p.14 & p.34
        Dim UniaxialStrength As Double, BondStrength As Double
        Try
            UniaxialStrength = PL
            If MyU <> 2 Then
                UniaxialStrength *= UnitConvert(MyU - 1).fc / UnitConvert(1).fc
            End If
            BondStrength = 14 * UniaxialStrength * (6 - UniaxialStrength)
            BondStrength = Math.Max(BondStrength, 0) '// Avoid below zero BondStrength
            ' MyU above 2 uses the S ratio, with MyU = 5 further divided by 10000; MyU = 1 also
            ' takes the 1000 / 144 factor, and MyU = 2 is left as computed.
            If MyU > 2 Then
                BondStrength *= UnitConvert(1).S / UnitConvert(MyU - 1).S
                If MyU = 5 Then
                    BondStrength *= 1 / 10000
                End If
            ElseIf MyU = 1 Then
                BondStrength *= UnitConvert(1).S / UnitConvert(MyU - 1).S
                BondStrength *= 1000  '// from kg/cm² to T/m²
                BondStrength *= 1 / 144 '// from T/m² to T/in²
            End If
        Catch ex As Exception

        End Try
        Return Math.Round(BondStrength, UnitConvert(MyU - 1).rS)
    End Function

    ''' <summary>
    ''' Graphs 1 to 4 rise as tau × r × (2 - r) with r = q / Base, reaching tau = 0.04 × GraphNumber
    ''' at q = Base = 1 + 0.5 × GraphNumber and holding it above. Graphs 5 and 6 floor q and take
    ''' the lower of two lines, and graph 7 is linear. Any other number leaves 0. Example: graph 2
    ''' with q = 1 gives 0.08 × 0.5 × 1.5 = 0.06, then 60 after × 1000.
    ''' </summary>
    Public Function Soil_EST_BondPL_FranceProject62(ByRef PL As Double, ByVal MyU As Integer, ByVal GraphNumber As Integer) As Double
        'ASTER 1966, No62, FHWA-IF-03-016 p.14 & p.34
        Dim UniaxialStrength As Double
        Dim CaseNumber As Integer = GraphNumber
        Dim tauTemp As Double, Base As Double, BondStrength As Double
        Try
            UniaxialStrength = PL
            If MyU <> 2 Then
                UniaxialStrength *= UnitConvert(MyU - 1).fc / UnitConvert(1).fc
            End If
            If GraphNumber >= 1 And GraphNumber <= 4 Then
                tauTemp = GraphNumber * 0.04
                Base = 1 + 0.5 * GraphNumber
                If UniaxialStrength / Base < 1 Then
                    BondStrength = tauTemp * (UniaxialStrength / Base) * (2.0 - UniaxialStrength / Base)
                Else
                    BondStrength = tauTemp
                End If

            ElseIf GraphNumber = 5 Then
                UniaxialStrength = Math.Max(0.2, UniaxialStrength)
                ' Example: q = 2 gives min(0.2, 0.1656) = 0.1656, so the second line governs here.
                BondStrength = Math.Min((UniaxialStrength - 0.2) / 9, (UniaxialStrength + 3.3) / 32)

            ElseIf GraphNumber = 6 Then
                UniaxialStrength = Math.Max(1, UniaxialStrength)
                BondStrength = Math.Min((UniaxialStrength + 0.4) / 9, (UniaxialStrength + 4) / 32)

            ElseIf GraphNumber = 7 Then
                'Sandstone-Marl/Chalk Schistose Marl
                BondStrength = Math.Max((UniaxialStrength + 0.4) / 10, 0)
            End If
            BondStrength *= 1000  '// from Mpa to T/m²
            ' MyU above 2 uses the PR ratio; MyU = 1 divides by 1000 and then applies the fc ratio
            ' times 1000; MyU = 2 stays as computed.
            If MyU > 2 Then
                BondStrength *= UnitConvert(1).PR / UnitConvert(MyU - 1).PR
            ElseIf MyU = 1 Then
                BondStrength *= 0.001  '// from T/m² to kg/cm²
                BondStrength *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc * 1000  '//from kg/cm² to kg/in²
            End If
        Catch ex As Exception

        End Try

        Return Math.Round(BondStrength, UnitConvert(MyU - 1).rS)
    End Function

    ''' <summary>
    ''' Selects one of eight fits of bond strength against q by GraphNumber, and any other number
    ''' leaves 0. Cases 1 and 2 differ only by the 0.05 offset, 3 and 4 are quartics, and 5 to 8 are
    ''' straight lines. q and the result are converted as in Soil_EST_BondPL_FranceProject62.
    ''' </summary>
    Public Function Soil_EST_BondPL_Bustamante(ByRef PL As Double, ByVal MyU As Integer, ByVal GraphNumber As Integer) As Double
        'Bustamante (1993), see also Xanthakos (1995) p. 468 
        'Depending on the O.R.S. number:
        Dim UniaxialStrength As Double
        Dim CaseNumber As Integer = GraphNumber
        Dim BondStrength As Double
        Try
            UniaxialStrength = PL
            If MyU <> 2 Then
                UniaxialStrength *= UnitConvert(MyU - 1).fc / UnitConvert(1).fc
            End If
            Select Case GraphNumber
                Case 1 'For q<1 : Common limit for bond strength
                    BondStrength = 0.1 * UniaxialStrength + 0.05
                Case 2 ' For q>Ksp : Constant value reach for q>Ksp, typically q*=5.83Mpa for granite
                    BondStrength = 0.1 * UniaxialStrength
                Case 3  ' Compact to highly compact carbonate rock formations
                    BondStrength = -0.014617 * UniaxialStrength ^ 4 + 0.094583 * UniaxialStrength ^ 3 - 0.223903 * UniaxialStrength ^ 2 + 0.319505 * UniaxialStrength + 0.000231
                Case 4  'Flysch/marl-limestone flysch and Opoka rocks
                    BondStrength = -0.0025 * UniaxialStrength ^ 4 + 0.021574 * UniaxialStrength ^ 3 - 0.068403 * UniaxialStrength ^ 2 + 0.149239 * UniaxialStrength - 0.00001
                Case 5  ' Sandstones Sandstones of increasing Degraded Grains HWM (1990)
                    BondStrength = 0.0821 * UniaxialStrength + 0.1179
                Case 6  ' Sandstones of decreasing cementation (1)  BS5930 (1981)
                    BondStrength = 0.0471 * UniaxialStrength + 0.1029
                Case 7  ' Sandstone
                    BondStrength = 0.119 * UniaxialStrength + 0.081
                Case 8  'Upper Limit (2), BS5930 (1981)
                    BondStrength = 0.0974 * UniaxialStrength + 0.0626
            End Select
            BondStrength *= 1000  '// from Mpa to T/m²
            If MyU > 2 Then
                BondStrength *= UnitConvert(1).PR / UnitConvert(MyU - 1).PR
            ElseIf MyU = 1 Then
                BondStrength *= 0.001  '// from T/m² to kg/cm²
                BondStrength *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc * 1000  '//from kg/cm² to kg/in²
            End If
        Catch ex As Exception

        End Try

        Return Math.Round(BondStrength, UnitConvert(MyU - 1).rS)
    End Function

    ''' <summary>
    ''' Each of the six cases caps q at its own limit before a quadratic, so the result is constant
    ''' above that limit; other GraphNumber values leave 0. Example: case 1 with q = 5 is capped at
    ''' 3.6 and gives -0.0168 × 12.96 + 0.2384 × 3.6 = 0.6405, then 640.5 after × 1000 in the base
    ''' set.
    ''' </summary>
    Public Function Soil_EST_BondPL_Xp_P_94_240(ByRef PL As Double, ByVal MyU As Integer, ByVal GraphNumber As Integer) As Double
        'ASTER 1966, No62, FHWA-IF-03-016 p.14 & p.34
        Dim UniaxialStrength As Double
        Dim CaseNumber As Integer = GraphNumber
        Dim BondStrength As Double
        Try
            UniaxialStrength = PL
            If MyU <> 2 Then
                UniaxialStrength *= UnitConvert(MyU - 1).fc / UnitConvert(1).fc
            End If
            Select Case GraphNumber
                Case 1
                    UniaxialStrength = Math.Min(UniaxialStrength, 3.6)
                    BondStrength = -0.0168 * UniaxialStrength ^ 2 + 0.2384 * UniaxialStrength
                Case 2
                    UniaxialStrength = Math.Min(UniaxialStrength, 5)
                    BondStrength = -0.0032 * UniaxialStrength ^ 2 + 0.1127 * UniaxialStrength
                Case 3
                    UniaxialStrength = Math.Min(UniaxialStrength, 4)
                    BondStrength = -0.0134 * UniaxialStrength ^ 2 + 0.108 * UniaxialStrength
                Case 4
                    UniaxialStrength = Math.Min(UniaxialStrength, 3)
                    BondStrength = -0.016 * UniaxialStrength ^ 2 + 0.0915 * UniaxialStrength
                Case 5
                    UniaxialStrength = Math.Min(UniaxialStrength, 3)
                    BondStrength = -0.0082 * UniaxialStrength ^ 2 + 0.0598 * UniaxialStrength
                Case 6
                    UniaxialStrength = Math.Min(UniaxialStrength, 4)
                    BondStrength = -0.0029 * UniaxialStrength ^ 2 + 0.0267 * UniaxialStrength
            End Select
            BondStrength *= 1000  '// from Mpa to T/m²
            If MyU > 2 Then
                BondStrength *= UnitConvert(1).PR / UnitConvert(MyU - 1).PR
            ElseIf MyU = 1 Then
                BondStrength *= 0.001  '// from T/m² to kg/cm²
                BondStrength *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc * 1000  '//from kg/cm² to kg/in²
            End If
        Catch ex As Exception

        End Try

        Return Math.Round(BondStrength, UnitConvert(MyU - 1).rS)
    End Function
#End Region


    'Semi-Empirical Correlations
    '---------------------------
    Public Function Soil_EST_FRcvClays(ByRef x1 As Double, Optional ByVal ReturnAverageVAL As Boolean = False) As Double
        'Soil Parameters Estimated Using Correlations with In-Situ Field Tests, Rosemary L. Foott, Doctor of Philosophy, MIT, December 1978.
        'Based on Vane Shear Tests
        Dim yB As Double

        ' Two quadratic fits in x1; y1 is returned unless ReturnAverageVAL asks for the mean of
        ' both. Example: x1 = 0 gives 33.57 alone or (33.57 + 38.57) / 2 = 36.07 averaged.
        Dim y1 As Double = 0.001224 * x1 ^ 2 - 0.273287 * x1 + 33.572028  'Clays where tests have been carried out
        Dim y2 As Double = 0.001265 * x1 ^ 2 - 0.276911 * x1 + 38.565035  'Clays where compared with Ladd et al. (1977)
        Dim AVy As Double = (y1 + y2) / 2
        yB = y1
        If ReturnAverageVAL = True Then
            yB = AVy
        End If
        Soil_EST_FRcvClays = yB
    End Function

#End Region


End Module
End Namespace
