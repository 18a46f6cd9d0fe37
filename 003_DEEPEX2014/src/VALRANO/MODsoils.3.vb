' Extends the Soil class in MODsoils with preset soil parameters, a soil-label lookup and a
' directional anisotropy factor. SetParametersFromKnownSoil reads the project's UnitSystem and,
' for each catalogue number, gets a UnitConversion from DetermineUnitConvertor. It multiplies
' fixed base numbers by that converter's factors and rounds them to its digit counts. It then
' fills any permeability or undrained modulus still at zero, sets the drainage flags and hands the
' soil to ResetSoilsToRankine. SetSoilToOrganicClay writes one fixed set of values and rescales
' them through ModifyUnits_Soil when the project is not in unit system 1. The two shared functions
' keep no state and can be called at any time.
Namespace DEEPEX2014
Partial Module MODsoils
    Partial Public Class Soil

        ''' <summary>
        ''' Overwrites this soil's fields with the preset chosen by MyKnownSoilType. Only the fields
        ''' a branch assigns are changed; anything a branch skips (for example c in case 3, or m in
        ''' case 2) keeps whatever value the object already had. An unknown number changes no preset
        ''' field, but the zero-defaults after the Select still run before the method leaves.
        ''' MyKnownSoilType is passed ByRef but is only read.
        ''' </summary>
        Public Sub SetParametersFromKnownSoil(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyKnownSoilType As Integer)
            ' Drainage choice made by the branch; it is applied to IsUndrained, IsDrained, Coefh
            ' and Coefv only after the Select, and only when a branch ran.
            Dim b_IsUndrained As Boolean = False
            ' Set True by every recognised branch. It is the only signal that a preset was
            ' applied, and it gates the drainage block and the Rankine reset at the end.
            Dim b_HasToBeModified As Boolean = False
            ' Case numbers follow no numeric order in the code, so find a preset by its number
            ' rather than by its position.
            Select Case MyKnownSoilType
                ' This branch and case 8 are the only ones that pass 2 as unitreduction to
                ' DetermineUnitConvertor; every other branch passes 1, so its base numbers are
                ' scaled by a different converter.
                Case 3 'Average stiff to hard clay 
                    Dim unitreduction As Integer = 2
                    ' D carries the scale factors (g, c, S, L, PR, Fsub) and rounding digit counts
                    ' (rg, rc, rS, rE, rfc) used by every converted assignment in this branch; a
                    ' value written without D, such as FR or OCR, is not unit-dependent.
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                    b_HasToBeModified = True

                    ' FR and FRcv are set equal in every branch, while FRpeak is set separately
                    ' and is never larger than FR in any branch.
                    Me.FR = 27 '[deg]
                    Me.FRcv = 27 '[deg]
                    Me.FRpeak = 22
                    b_IsUndrained = True
                    Me.OCR = 1.2
                    Me.nOCR = 0.75
                    Me.v = 0.35
                    Me.rEur = 4.5
                    ' Pattern used throughout: base number times a converter factor, rounded to
                    ' the converter's digit count. With D.g = 1 and D.rg = 1, gd would be 14.0.
                    Me.gd = Math.Round(14.0 * D.g, D.rg)
                    Me.gt = Math.Round(16.0 * D.g, D.rg)
                    Me.Su = Math.Round(20.0 * D.c, D.rc)
                    Me.Pref = Math.Round(100 * D.S, D.rS)
                    Me.E = Math.Round(2500 * D.S, D.rS)
                    Me.Go = Math.Round(6000 * D.S, D.rS)
                    ' OCR here is the instance field, so it must already hold this branch's value.
                    ' Example with D.S = 1: E = 2500 and 1.2^0.6 ≈ 1.1156, so Eoed ≈ 2789.
                    Me.Eoed = Math.Round(Me.E * OCR ^ 0.6, D.rS)
                    Me.SoilType = CType(Define_SoilType.CLAYEY, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 3
                    Me.PIindex = 50
                    Me.LLlimit = 90
                    Me.PLlimit = 30
                    Me.e0 = 1.8
                    Me.Cc = 0.35
                    Me.Cr = 0.05
                    ' Permeabilities are scaled by D.L and rounded to a fixed 10 decimal places
                    ' rather than to a converter digit count, so very small base values can round
                    ' to 0 and then receive the defaults set after the Select.
                    Me.Kx = Math.Round(5.0 * 10 ^ -9 * D.L, 10)
                    Me.Kz = Math.Round(2.0 * 10 ^ -9 * D.L, 10)
                    ' Cv is computed inline: 0.0000024^2 × 1.8e9 = 0.010368, then multiplied by
                    ' D.L squared and rounded to 4 places.
                    Me.Cv = Math.Round(0.0000024 ^ 2 * 1800000000 * D.L ^ 2, 4)
                    Me.g70 = 0.0012
                    Me.PYmodel = 6
                    Me.e50 = 0.04
                    ' Bond uses the PR factor and rfc digits; the other branches repeat this
                    ' pattern with different base numbers.
                    Me.Bond = Math.Round(5 * D.PR, D.rfc)
                    ' Only this branch calls ModifyUnits_Soil, and only when the project
                    ' UnitSystem is not 2; the rescaling happens after all fields above were
                    ' written.
                    If MyI.UnitSystem <> 2 Then
                        ModifyUnits_Soil(Me, D, True)
                    End If
                ' No c is assigned here, so cohesion is left as it was before the call.
                Case 2 'Firm plastic clay (Na2)
                    Dim unitreduction As Integer = 1
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                    b_HasToBeModified = True

                    Me.FR = 25 '[deg]
                    Me.FRcv = 25 '[deg]
                    Me.FRpeak = 20 '
                    b_IsUndrained = True
                    Me.OCR = 1.2
                    Me.nOCR = 0.75
                    Me.v = 0.35
                    Me.rEur = 4
                    Me.gd = Math.Round(95 * D.g, D.rg)
                    Me.gt = Math.Round(100.0 * D.g, D.rg)
                    Me.Su = Math.Round(400.0 * D.c, D.rc)
                    Me.Pref = Math.Round(2.0 * D.S, D.rS)
                    Me.E = Math.Round(250 * D.S, D.rS)
                    Me.Go = Math.Round(600 * D.S, D.rS)
                    Me.Eoed = Math.Round(Me.E * OCR ^ 0.6, D.rS)
                    Me.SoilType = CType(Define_SoilType.CLAYEY, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 2
                    Me.PIindex = 70
                    Me.LLlimit = 110
                    Me.PLlimit = 40
                    Me.e0 = 2.0
                    Me.Cc = 0.5
                    Me.Cr = 0.07
                    ' Permeabilities in this branch and most of those below are written as
                    ' precomputed decimals instead of the a×10^b form used in case 3.
                    Me.Kx = Math.Round(3.2808398950131233E-11 * D.L, 10)
                    Me.Kz = Math.Round(1.6404199475065617E-11 * D.L, 10)
                    Me.Cv = Math.Round(0.046512000000000005 * D.L ^ 2, 4)
                    Me.g70 = 0.0015
                    Me.PYmodel = 6
                    Me.e50 = 0.04
                    Me.Bond = Math.Round(1 * D.PR, D.rfc) 'rounding to the unit.

                ' This branch assigns OCR twice and Go twice; the later assignment of each is the
                ' one that remains.
                Case 1 'Lean organic plastic clay (O2)
                    Dim unitreduction As Integer = 1
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                    b_HasToBeModified = True

                    Me.FR = 33 '[deg]
                    Me.FRcv = 33 '[deg]
                    Me.FRpeak = 21.5
                    b_IsUndrained = True
                    ' Cohesion is forced to zero, so any earlier value on the object is discarded.
                    Me.c = 0
                    Me.OCR = 1.0
                    Me.nOCR = 0.8
                    Me.gd = Math.Round(117 * D.g, D.rg)
                    ' gt copies gd, so gd must be assigned first; several branches below do the
                    ' same.
                    Me.gt = Me.gd
                    Me.Su = Math.Round(1000.0 * D.c, D.rc)
                    Me.Pref = Math.Round(2.0 * D.S, D.rS)
                    Me.E = Math.Round(575 * D.S, D.rS)
                    ' A fixed 2000 without unit scaling; it is replaced by the scaled Go
                    ' assignment further down in this branch.
                    Me.Go = 2000.0
                    Me.SoilType = CType(Define_SoilType.CLAYEY, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 1
                    ' Unqualified OCR is the same field as Me.OCR, so this replaces the 1.0 set
                    ' above, and the Eoed line below uses 1.1. With D.S = 1: 575 × 1.1^0.6 ≈ 575 ×
                    ' 1.0589 ≈ 609.
                    OCR = 1.1
                    Me.Eoed = Math.Round(Me.E * OCR ^ 0.6, D.rS)
                    Me.m = 0.8 'Eoed = 300kPa for sigmaC=2000 kPa
                    Me.v = 0.2
                    Me.rEur = 5.0 'new line: use for Rankine model
                    Me.PIindex = 30
                    Me.LLlimit = 50
                    Me.PLlimit = 20
                    Me.fClaySVEslope = 0.22
                    Me.e0 = 1.02
                    Me.Cc = 0.2
                    Me.Cr = 0.03
                    Me.Kx = Math.Round(1.4468503937007876E-09 * D.L, 10)
                    Me.Kz = Math.Round(1.167979002624672E-09 * D.L, 10)
                    Me.Cv = Math.Round(0.72744768 * D.L ^ 2, 4)
                    Me.g70 = 0.001
                    ' This assignment overwrites the earlier Go of 2000, so the final Go is 1200
                    ' scaled by D.S.
                    Me.Go = Math.Round(1200 * D.S, D.rS)
                    Me.PYmodel = 6
                    Me.e50 = 0.02
                    Me.Bond = Math.Round(5 * D.PR, D.rfc) 'rounding to the unit.

                ' Unlike most clay branches, this one sets a non-zero cohesion c alongside Su.
                Case 7 'Medium stiff clay (M2)
                    Dim unitreduction As Integer = 1
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)

                    b_HasToBeModified = True

                    Me.FR = 33 '[deg]
                    Me.FRcv = 33 '[deg]
                    Me.FRpeak = 21.5
                    b_IsUndrained = True
                    Me.nOCR = 0.8
                    Me.gd = Math.Round(120 * D.g, D.rg)
                    Me.gt = Me.gd
                    Me.c = Math.Round(200 * D.c, D.rc) 'Lambrechts and Leroueil (1978, 1979)
                    Me.Su = Math.Round(3000 * D.c, D.rc) 'Note as an empirical relationship proposed by A. Casagrande from the Harvard II Project,
                    Me.Pref = Math.Round(2.0 * D.S, D.rS)
                    Me.E = Math.Round(575.0 * D.S, D.rS)
                    Me.SoilType = CType(Define_SoilType.CLAYEY, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 7
                    ' OCR is set here, just before Eoed, because the Eoed line reads it. Moving
                    ' this line after Eoed would make Eoed use the OCR the object held before the
                    ' call.
                    Me.OCR = 3.0
                    ' With D.S = 1: 575 × 3^0.6 ≈ 575 × 1.933 ≈ 1112.
                    Me.Eoed = Math.Round(Me.E * OCR ^ 0.6, D.rS)

                    Me.m = 0.8 'Ladd and DeGroot (2003) Keaveny and Mitchell (1986)
                    Me.v = 0.2
                    Me.rEur = 5.0 'new line: use for Rankine model
                    Me.PIindex = 30
                    Me.LLlimit = 50
                    Me.PLlimit = 20
                    Me.e0 = 1.02
                    Me.Cc = 0.2
                    Me.Cr = 0.03


                    Me.Kx = Math.Round(4.52755905511811E-08 * D.L, 10)
                    Me.Kz = Math.Round(1.3349737532808398E-08 * D.L, 10)
                    Me.Cv = Math.Round(0.72744768 * D.L ^ 2, 4)


                    Me.Go = Math.Round(1000 * D.S, D.rS)
                    Me.g70 = 0.0006
                    ' PYmodel is stored as a plain number; branches use 1, 4 or 6, and only the
                    ' branches that use 1 also assign kReese.
                    Me.PYmodel = 4
                    Me.e50 = 0.001
                    Me.Bond = Math.Round(10 * D.PR, D.rfc) 'rounding to the unit.

                ' Uses unitreduction 2 like case 3, but unlike case 3 it makes no ModifyUnits_Soil
                ' call afterwards.
                Case 8 'Loose to medium dense silt with sand (Of1)
                    Dim unitreduction As Integer = 2
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                    b_HasToBeModified = True

                    Me.FR = 26  '
                    Me.FRcv = 26 '
                    Me.FRpeak = 20.0
                    b_IsUndrained = True
                    Me.OCR = 5.0
                    Me.nOCR = 0.7
                    Me.v = 0.25
                    Me.rEur = 5.0
                    Me.gd = Math.Round(20 * D.g, D.rg)
                    Me.gt = Me.gd
                    Me.c = Math.Round(5.0 * D.c, D.rc)
                    Me.Su = Math.Round(150 * D.c, D.rc)
                    Me.Pref = Math.Round(100 * D.S, D.rS)
                    Me.E = Math.Round(30000 * D.S, D.rS)
                    Me.Go = Math.Round(150000 * D.S, D.rS)
                    ' OCR = 5 gives 5^0.6 ≈ 2.627, so with D.S = 1 Eoed ≈ 30000 × 2.627 ≈ 78810.
                    Me.Eoed = Math.Round(Me.E * OCR ^ 0.6, D.rS)
                    Me.m = 0.8 'Eoed = 300kPa for sigmaC=2000 kPa
                    Me.SoilType = CType(Define_SoilType.CLAYEY, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 8
                    Me.PIindex = 40
                    Me.LLlimit = 70
                    Me.PLlimit = 30
                    Me.e0 = 0.9
                    Me.Cc = 0.25
                    Me.Cr = 0.03
                    Me.Kx = Math.Round(0.000000001 * D.L, 10)
                    Me.Kz = Math.Round(0.0000000005 * D.L, 10)
                    Me.Cv = Math.Round(0.08639999999999999 * D.L ^ 2, 4)
                    Me.g70 = 0.0008
                    Me.PYmodel = 4
                    Me.e50 = 0.001
                    Me.Bond = Math.Round(80 * D.PR, D.rfc) 'rounding to the unit.

                ' Same description text as case 16. This branch differs in gd (107 vs 115), Su
                ' (600 vs 1250) and E (138 vs 300).
                Case 9 'stiff plastic clay (Na1)
                    Dim unitreduction As Integer = 1
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                    b_HasToBeModified = True

                    Me.FR = 24 '[deg]
                    Me.FRcv = 24 '[deg]
                    Me.FRpeak = 18
                    b_IsUndrained = True
                    Me.OCR = 1.2
                    Me.nOCR = 0.75
                    Me.v = 0.25
                    Me.rEur = 4.5
                    Me.gd = Math.Round(107 * D.g, D.rg)
                    Me.gt = Me.gd
                    Me.Su = Math.Round(600 * D.c, D.rc)

                    Me.Pref = Math.Round(2 * D.S, D.rS)
                    Me.E = Math.Round(138 * D.S, D.rS)
                    Me.Go = Math.Round(500 * D.S, D.rS)
                    Me.m = 1.0
                    ' With D.S = 1: 138 × 1.2^0.6 ≈ 138 × 1.1156 ≈ 154.
                    Me.Eoed = Math.Round(Me.E * OCR ^ 0.6, D.rS) 'Eoed = 300kPa for sigmaC=2000 kPa
                    Me.SoilType = CType(Define_SoilType.CLAYEY, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 9
                    Me.PIindex = 50
                    Me.LLlimit = 90
                    Me.PLlimit = 35
                    Me.e0 = 1.5

                    Me.Cc = 0.3 'Lambe (1951) 0.28+0.07x% clay
                    Me.Cr = 0.04
                    Me.Kx = Math.Round(3.2808398950131233E-09 * D.L, 10)
                    Me.Kz = Math.Round(1.6404199475065616E-09 * D.L, 10)
                    Me.Cv = Math.Round(0.139536 * D.L ^ 2, 4)
                    Me.g70 = 0.0012
                    Me.PYmodel = 6
                    Me.e50 = 0.03
                    Me.Bond = Math.Round(1 * D.PR, D.rfc) 'rounding to the unit.

                ' This branch uses a square-root OCR factor for Eoed rather than the 0.6 power
                ' used in most clays.
                Case 11 'Medium clay (M1)
                    Dim unitreduction As Integer = 1
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                    b_HasToBeModified = True

                    Me.FR = 27 '[deg]
                    Me.FRcv = 27 '[deg]
                    Me.FRpeak = 22
                    b_IsUndrained = True
                    Me.OCR = 5.0
                    Me.nOCR = 0.7
                    Me.v = 0.3
                    Me.rEur = 6.0
                    Me.gd = Math.Round(110 * D.g, D.rg)
                    Me.gt = Me.gd

                    Me.Su = Math.Round(2000 * D.c, D.rc)
                    Me.Pref = Math.Round(2 * D.S, D.rS)
                    Me.E = Math.Round(800 * D.S, D.rS)
                    Me.Go = Math.Round(2500 * D.S, D.rS)
                    ' OCR = 5 gives √5 ≈ 2.236; with D.S = 1, Eoed ≈ 800 × 2.236 ≈ 1789.
                    Me.Eoed = Math.Round(Me.E * OCR ^ 0.5, D.rS)
                    Me.m = 0.7

                    Me.SoilType = CType(Define_SoilType.CLAYEY, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 11
                    Me.PIindex = 40
                    Me.LLlimit = 70
                    Me.PLlimit = 30
                    Me.e0 = 1.1
                    Me.Cc = 0.22
                    Me.Cr = 0.03
                    Me.Kx = Math.Round(6.561679790026247E-10 * D.L, 10)
                    Me.Kz = Math.Round(3.2808398950131236E-10 * D.L, 10)
                    Me.Cv = Math.Round(0.18604800000000002 * D.L ^ 2, 4)

                    Me.g70 = 0.0007000000000000001
                    Me.PYmodel = 4
                    Me.e50 = 0.001
                    Me.Bond = Math.Round(7 * D.PR, D.rfc) 'rounding to the unit.

                ' A cohesive preset with OCR 3; c is not assigned and keeps its prior value.
                Case 12 'Normally consolidated clay (M3)
                    Dim unitreduction As Integer = 1
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                    b_HasToBeModified = True

                    Me.FR = 29 '[deg]
                    Me.FRcv = 29 '[deg]
                    Me.FRpeak = 25
                    b_IsUndrained = True
                    Me.OCR = 3.0
                    Me.nOCR = 0.75
                    Me.v = 0.25
                    Me.rEur = 5.0
                    Me.gd = Math.Round(115 * D.g, D.rg)
                    Me.gt = Me.gd
                    Me.Su = Math.Round(1200 * D.c, D.rc) 'empirical rule as given by A. Casagrande from the Harvard II Project, and reported by Ladd and De Groot (2003)
                    Me.Pref = Math.Round(2 * D.S, D.rS)
                    Me.E = Math.Round(600 * D.S, D.rS)
                    Me.Go = Math.Round(2000 * D.S, D.rS)
                    Me.Eoed = Math.Round(Me.E * OCR ^ 0.6, D.rS) '
                    Me.m = 0.7
                    Me.SoilType = CType(Define_SoilType.CLAYEY, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 12
                    Me.PIindex = 35
                    Me.LLlimit = 60
                    Me.PLlimit = 25
                    Me.e0 = 1.0
                    Me.Cc = 0.2
                    Me.Cr = 0.03

                    Me.Kx = Math.Round(9.84251968503937E-10 * D.L, 10)
                    Me.Kz = Math.Round(4.921259842519685E-10 * D.L, 10)
                    Me.Cv = Math.Round(0.1674432 * D.L ^ 2, 4)
                    Me.g70 = 0.0008
                    Me.PYmodel = 4
                    Me.e50 = 0.003
                    Me.Bond = Math.Round(2 * D.PR, D.rfc) 'rounding to the unit.

                ' One of the drained presets; it is also typed NON_COHESIVE even though it sets
                ' cohesion and Su.
                Case 13 'Stiff (varved) clay (M4)
                    Dim unitreduction As Integer = 1
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                    b_HasToBeModified = True

                    Me.FR = 32 '[deg]
                    Me.FRcv = 32 '[deg]
                    Me.FRpeak = 28
                    b_IsUndrained = False
                    Me.OCR = 5
                    Me.nOCR = 0.7
                    Me.v = 0.3
                    Me.rEur = 6
                    Me.gd = Math.Round(125 * D.g, D.rg)
                    Me.gt = Me.gd
                    Me.c = Math.Round(300 * D.c, D.rc)
                    ' Su is filled even though b_IsUndrained is False for this branch.
                    Me.Su = Math.Round(3000.0 * D.c, D.rc)   'SU is only used for UndrainedType Raffaldi et al. (2016)
                    Me.Pref = Math.Round(2 * D.S, D.rS)
                    Me.E = Math.Round(1200 * D.S, D.rS) 'Eoed = 1000 kPa for Sigma’c = 5000 kPa
                    Me.Go = Math.Round(3500 * D.S, D.rS)
                    ' With D.S = 1: 1200 × √5 ≈ 2683.
                    Me.Eoed = Math.Round(Me.E * OCR ^ 0.5, D.rS)
                    Me.m = 0.4
                    Me.SoilType = CType(Define_SoilType.NON_COHESIVE, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 13
                    Me.PIindex = 25
                    Me.LLlimit = 50
                    Me.PLlimit = 20
                    Me.e0 = 0.8
                    Me.Cc = 0.15
                    Me.Cr = 0.02
                    Me.Kx = Math.Round(4.9212598425196857E-11 * D.L, 10)
                    Me.Kz = Math.Round(3.2808398950131233E-11 * D.L, 10)
                    Me.Cv = Math.Round(0.09302400000000001 * D.L ^ 2, 4)
                    Me.g70 = 0.0006
                    Me.PYmodel = 1
                    ' This PYmodel 1 branch sets kReese from the Fsub factor, rounded with the
                    ' stiffness digits rS, instead of setting e50; e50 keeps its previous value.
                    Me.kReese = Math.Round(80 * D.Fsub, D.rS)
                    Me.Bond = Math.Round(60 * D.PR, D.rfc) 'rounding to the unit.

                ' Drained preset with no plasticity: Su, plasticity limits, Cc, Cr and Cv are all
                ' set to zero.
                Case 10 'Non-plastic silt (ML)
                    Dim unitreduction As Integer = 1
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                    b_HasToBeModified = True

                    Me.FR = 40 '[deg]
                    Me.FRcv = 40 '[deg]
                    Me.FRpeak = 40
                    b_IsUndrained = False
                    Me.OCR = 1.0
                    Me.nOCR = 1.0
                    Me.v = 0.3
                    Me.rEur = 3

                    ' Bond is assigned again with the same expression at the end of this branch.
                    Me.Bond = Math.Round(40 * D.PR, D.rfc) 'rounding to the unit.
                    Me.gd = Math.Round(130 * D.g, D.rg)
                    Me.gt = Math.Round(135 * D.g, D.rg)

                    ' Su is zero, and the drained branch of the final block leaves UnDrainedType
                    ' untouched.
                    Me.Su = 0
                    Me.Pref = Math.Round(2 * D.S, D.rS)
                    Me.E = Math.Round(2931 * D.S, D.rS)
                    Me.Go = Math.Round(5000 * D.S, D.rS)
                    ' Eoed is 0.8 times E, with no OCR factor, and is rounded with D.rE rather
                    ' than D.rS. The unqualified E is this instance's E, already scaled above.
                    Me.Eoed = Math.Round(E * 0.8, D.rE)
                    Me.m = 0.5 'Leroueil and Hight (2003)

                    Me.SoilType = CType(Define_SoilType.NON_COHESIVE, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 10
                    Me.PIindex = 0
                    Me.LLlimit = 0
                    Me.PLlimit = 0
                    Me.e0 = 0.65
                    Me.Cc = 0
                    Me.Cr = 0
                    ' The permeability base values of this branch are far larger than those of the
                    ' clays, so they stay non-zero after rounding to 10 places.
                    Me.Kx = Math.Round(0.00032808398950131233 * D.L, 10)
                    Me.Kz = Math.Round(0.00016404199475065617 * D.L, 10)
                    ' Consolidation coefficient is zero because Cc and Cr are zero for this soil.
                    Me.Cv = 0

                    Me.g70 = 0.0005
                    Me.PYmodel = 1
                    Me.kReese = Math.Round(50 * D.Fsub, D.rS)
                    Me.Bond = Math.Round(40 * D.PR, D.rfc) 'rounding to the unit.

                ' Drainage and shape settings match the other soft clays; gd and gt are set
                ' separately rather than gt copying gd.
                Case 4 'Soft to medium clay (Fl1)
                    Dim unitreduction As Integer = 1
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                    b_HasToBeModified = True

                    Me.FR = 28 '[deg]
                    Me.FRcv = 28 '[deg]
                    Me.FRpeak = 24
                    b_IsUndrained = True
                    Me.OCR = 1.2
                    Me.nOCR = 0.7
                    Me.v = 0.35
                    Me.rEur = 4.5
                    Me.gd = Math.Round(100 * D.g, D.rg)
                    Me.gt = Math.Round(110 * D.g, D.rg)
                    Me.Su = Math.Round(500 * D.c, D.rc)

                    Me.Pref = Math.Round(2 * D.S, D.rS)
                    Me.E = Math.Round(300 * D.S, D.rS)
                    Me.Go = Math.Round(800 * D.S, D.rS)
                    Me.Eoed = Math.Round(Me.E * OCR ^ 0.6, D.rS)
                    Me.SoilType = CType(Define_SoilType.CLAYEY, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 4
                    Me.PIindex = 40
                    Me.LLlimit = 70
                    Me.PLlimit = 25
                    Me.e0 = 1.5
                    Me.Cc = 0.28
                    Me.Cr = 0.04
                    Me.Kx = Math.Round(3.937007874015748E-10 * D.L, 10)
                    Me.Kz = Math.Round(1.9685039370078743E-10 * D.L, 10)
                    Me.Cv = Math.Round(0.0744192 * D.L ^ 2, 4)
                    Me.g70 = 0.001
                    Me.PYmodel = 6
                    Me.e50 = 0.02
                    Me.Bond = Math.Round(2 * D.PR, D.rfc) 'rounding to the unit.

                ' Uses the square-root OCR factor; with D.S = 1, Eoed ≈ 1000 × √4 = 2000.
                Case 5 'Stiff clay (O4)
                    Dim unitreduction As Integer = 1
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                    b_HasToBeModified = True
                    Me.FR = 26 '[deg]
                    Me.FRcv = 26 '[deg]
                    Me.FRpeak = 22
                    b_IsUndrained = True
                    Me.OCR = 4.0
                    Me.nOCR = 0.65
                    Me.v = 0.3
                    Me.rEur = 5.5

                    Me.gd = Math.Round(100 * D.g, D.rg)
                    Me.gt = Math.Round(120 * D.g, D.rg)

                    Me.Su = Math.Round(2000 * D.c, D.rc)
                    Me.Pref = Math.Round(2 * D.S, D.rS)
                    Me.E = Math.Round(1000 * D.S, D.rS)
                    Me.Go = Math.Round(3000 * D.S, D.rS)
                    Me.Eoed = Math.Round(Me.E * OCR ^ 0.5, D.rS)
                    Me.SoilType = CType(Define_SoilType.CLAYEY, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 5
                    Me.PIindex = 45
                    Me.LLlimit = 80
                    Me.PLlimit = 30
                    Me.e0 = 1.2
                    Me.Cc = 0.24
                    Me.Cr = 0.035
                    Me.Kx = Math.Round(2.6246719160104987E-10 * D.L, 10)
                    Me.Kz = Math.Round(9.842519685039371E-11 * D.L, 10)
                    Me.Cv = Math.Round(0.11162879999999999 * D.L ^ 2, 4)
                    Me.g70 = 0.0008
                    Me.PYmodel = 4
                    Me.e50 = 0.001
                    Me.Bond = Math.Round(7 * D.PR, D.rfc) 'rounding to the unit.

                ' Uses an OCR exponent of 0.55, between the 0.5 and 0.6 used elsewhere; with D.S =
                ' 1, 800 × 3.5^0.55 ≈ 800 × 1.992 ≈ 1594.
                Case 6 'Stiff to very stiff silty clay (M/H)
                    Dim unitreduction As Integer = 1
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                    b_HasToBeModified = True
                    Me.FR = 30 '[deg]
                    Me.FRcv = 30 '[deg]
                    Me.FRpeak = 28
                    b_IsUndrained = True
                    Me.OCR = 3.5
                    Me.nOCR = 0.7
                    Me.v = 0.3
                    Me.rEur = 5

                    Me.gd = Math.Round(110 * D.g, D.rg)
                    Me.gt = Math.Round(125 * D.g, D.rg)

                    Me.Su = Math.Round(1500 * D.c, D.rc)
                    Me.Pref = Math.Round(2 * D.S, D.rS)
                    Me.E = Math.Round(800 * D.S, D.rS)
                    Me.Go = Math.Round(2800 * D.S, D.rS)
                    Me.Eoed = Math.Round(Me.E * OCR ^ 0.55, D.rS)
                    Me.SoilType = CType(Define_SoilType.CLAYEY, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 6
                    Me.PIindex = 35
                    Me.LLlimit = 65
                    Me.PLlimit = 25
                    Me.e0 = 1.0
                    Me.Cc = 0.18
                    Me.Cr = 0.03
                    Me.Kx = Math.Round(3.2808398950131233E-09 * D.L, 10)
                    Me.Kz = Math.Round(1.6404199475065616E-09 * D.L, 10)
                    Me.Cv = Math.Round(0.139536 * D.L ^ 2, 4)
                    Me.g70 = 0.0009
                    Me.PYmodel = 4
                    Me.e50 = 0.001
                    Me.Bond = Math.Round(6 * D.PR, D.rfc) 'rounding to the unit.

                ' Drained NON_COHESIVE preset with cohesion c but no Su assignment, so Su keeps
                ' its prior value.
                Case 14 'Dense to very dense silt with sand (Of2)
                    Dim unitreduction As Integer = 1
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                    b_HasToBeModified = True
                    Me.FR = 40  '
                    Me.FRcv = 40  '
                    Me.FRpeak = 30
                    b_IsUndrained = False
                    Me.OCR = 3
                    Me.nOCR = 0.7
                    Me.v = 0.3
                    Me.rEur = 6 'typical value 6

                    Me.gd = Math.Round(135 * D.g, D.rg)
                    Me.gt = Me.gd
                    Me.c = Math.Round(500 * D.c, D.rc)
                    Me.Pref = Math.Round(2 * D.S, D.rS)
                    Me.E = Math.Round(1200 * D.S, D.rS)
                    Me.Go = Math.Round(3500 * D.S, D.rS)
                    ' With D.S = 1: 1200 × √3 ≈ 2078.
                    Me.Eoed = Math.Round(Me.E * OCR ^ 0.5, D.rS)
                    Me.m = 0.4
                    Me.SoilType = CType(Define_SoilType.NON_COHESIVE, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 14
                    Me.PIindex = 25
                    Me.LLlimit = 50
                    Me.PLlimit = 20
                    Me.e0 = 0.8
                    Me.Cc = 0.15
                    Me.Cr = 0.02
                    Me.Kx = Math.Round(4.921259842519685E-07 * D.L, 10)
                    Me.Kz = Math.Round(3.2808398950131235E-07 * D.L, 10)
                    Me.Cv = Math.Round(0.09302400000000001 * D.L ^ 2, 4)
                    Me.g70 = 0.0006
                    Me.PYmodel = 1
                    Me.kReese = Math.Round(80 * D.Fsub, D.rS)
                    Me.Bond = Math.Round(60 * D.PR, D.rfc) 'rounding to the unit.

                ' Drained preset. Like case 10, it zeroes Su, the plasticity limits, Cc, Cr and
                ' Cv, and sets Eoed from E × 0.8.
                Case 15 'Dense sand (SP)
                    Dim unitreduction As Integer = 1
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                    b_HasToBeModified = True

                    Me.FR = 30 '[deg]
                    Me.FRcv = 30 '[deg]
                    Me.FRpeak = 30
                    b_IsUndrained = False
                    Me.OCR = 1.0
                    Me.nOCR = 1.0
                    Me.v = 0.3
                    Me.rEur = 3
                    Me.Bond = Math.Round(7 * D.PR, D.rfc) 'rounding to the unit.
                    Me.gd = Math.Round(115 * D.g, D.rg)
                    Me.gt = Math.Round(120 * D.g, D.rg)

                    Me.Su = 0
                    Me.Pref = Math.Round(2 * D.S, D.rS)
                    Me.E = Math.Round(500 * D.S, D.rS)
                    Me.Go = Math.Round(1000 * D.S, D.rS)
                    ' Unlike case 10, this rounds Eoed with D.rS.
                    Me.Eoed = Math.Round(Me.E * 0.8, D.rS)
                    Me.m = 0.5

                    Me.SoilType = CType(Define_SoilType.NON_COHESIVE, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 15
                    Me.PIindex = 0
                    Me.LLlimit = 0
                    Me.PLlimit = 0
                    Me.e0 = 0.8
                    Me.Cc = 0
                    Me.Cr = 0
                    Me.Kx = Math.Round(0.00032808398950131233 * D.L, 10)
                    Me.Kz = Math.Round(0.00016404199475065617 * D.L, 10)
                    Me.Cv = 0

                    Me.g70 = 0.0005
                    Me.PYmodel = 1
                    Me.kReese = Math.Round(50 * D.Fsub, D.rS)
                    ' Bond is assigned again here, and this later value of 40 × D.PR replaces the
                    ' 7 × D.PR set near the top of the branch.
                    Me.Bond = Math.Round(40 * D.PR, D.rfc) 'rounding to the unit.


                ' Same description text as case 9, but with the larger gd, Su and E listed there.
                Case 16 'stiff plastic clay (Na1)
                    Dim unitreduction As Integer = 1
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                    b_HasToBeModified = True

                    Me.FR = 24 '[deg]
                    Me.FRcv = 24 '[deg]
                    Me.FRpeak = 18
                    b_IsUndrained = True
                    Me.OCR = 1.2
                    Me.nOCR = 0.75
                    Me.v = 0.25
                    Me.rEur = 4.5
                    Me.gd = Math.Round(115 * D.g, D.rg)
                    Me.gt = Me.gd
                    Me.Su = Math.Round(1250 * D.c, D.rc) 'limited ucs test - unsaturated
                    Me.Pref = Math.Round(2 * D.S, D.rS)
                    Me.E = Math.Round(300 * D.S, D.rS) 'Eoed = 100 kPa for sigmaC=500 kPa
                    Me.Go = Math.Round(500 * D.S, D.rS)
                    Me.m = 1.0
                    ' With D.S = 1: 300 × 1.2^0.6 ≈ 335.
                    Me.Eoed = Math.Round(Me.E * OCR ^ 0.6, D.rS) 'Eoed = 300kPa for sigmaC=2000 kPa
                    Me.SoilType = CType(Define_SoilType.CLAYEY, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 16
                    Me.PIindex = 50
                    Me.LLlimit = 90
                    Me.PLlimit = 35
                    Me.e0 = 1.5

                    Me.Cc = 0.3 'Lambe (1951) 0.28+0.07x% clay
                    Me.Cr = 0.04

                    Me.Kx = Math.Round(3.2808398950131233E-09 * D.L, 10)
                    Me.Kz = Math.Round(1.6404199475065616E-09 * D.L, 10)
                    Me.Cv = Math.Round(0.139536 * D.L ^ 2, 4)

                    Me.g70 = 0.0012
                    Me.PYmodel = 6
                    Me.e50 = 0.03
                    Me.Bond = Math.Round(1 * D.PR, D.rfc) 'rounding to the unit.

                ' Cases 17 and 18 share strength, stiffness and permeability values. They differ
                ' in OCR (3.2 vs 2.8), Su (3500 vs 2500), e0 (1.0 vs 1.1) and Cv (0.05 vs 0.1).
                Case 17 'Soft to medium clay (Fl1)
                    Dim unitreduction As Integer = 1
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                    b_HasToBeModified = True

                    Me.FR = 24 '[deg]
                    Me.FRcv = 24 '[deg]
                    Me.FRpeak = 20
                    b_IsUndrained = True
                    Me.OCR = 3.2
                    Me.nOCR = 0.29
                    Me.v = 0.25
                    Me.rEur = 5.8
                    Me.gd = Math.Round(115 * D.g, D.rg)
                    Me.gt = Me.gd
                    Me.Su = Math.Round(3500 * D.c, D.rc)

                    Me.Pref = Math.Round(2 * D.S, D.rS)
                    Me.E = Math.Round(617 * D.S, D.rS)
                    Me.Go = Math.Round(1800 * D.S, D.rS)
                    Me.m = 1.0
                    ' With D.S = 1: 617 × 3.2^0.6 ≈ 617 × 2.009 ≈ 1240.
                    Me.Eoed = Math.Round(Me.E * OCR ^ 0.6, D.rS)
                    Me.SoilType = CType(Define_SoilType.CLAYEY, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 17
                    Me.PIindex = 38
                    Me.LLlimit = 65
                    Me.PLlimit = 27
                    Me.e0 = 1.0
                    Me.Cc = 0.75
                    Me.Cr = 0.1
                    Me.Kx = Math.Round(9.000000000000001E-09 * D.L, 10)
                    Me.Kz = Math.Round(3.0000000000000004E-09 * D.L, 10)
                    Me.Cv = Math.Round(0.05 * D.L ^ 2, 4) 'cv=0.05 m2/year
                    Me.g70 = 0.0012
                    Me.PYmodel = 4
                    Me.e50 = 0.005
                    Me.Bond = Math.Round(1 * D.PR, D.rfc)

                ' Shares every value with case 17 except OCR, Su, e0 and Cv.
                Case 18 'Soft to medium clay (Fl2)
                    Dim unitreduction As Integer = 1
                    Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                    b_HasToBeModified = True

                    Me.FR = 24 '[deg]
                    Me.FRcv = 24 '[deg]
                    Me.FRpeak = 20
                    b_IsUndrained = True
                    Me.OCR = 2.8
                    Me.nOCR = 0.29
                    Me.v = 0.25
                    Me.rEur = 5.8
                    Me.gd = Math.Round(115 * D.g, D.rg)
                    Me.gt = Me.gd
                    Me.Su = Math.Round(2500 * D.c, D.rc)

                    Me.Pref = Math.Round(2 * D.S, D.rS)
                    Me.E = Math.Round(617 * D.S, D.rS)
                    Me.Go = Math.Round(1800 * D.S, D.rS)
                    Me.m = 1.0
                    ' With D.S = 1: 617 × 2.8^0.6 ≈ 617 × 1.855 ≈ 1145.
                    Me.Eoed = Math.Round(Me.E * OCR ^ 0.6, D.rS)
                    Me.SoilType = CType(Define_SoilType.CLAYEY, Integer)
                    Me.Model = CType(Define_ConstitutiveLaw.MC, Integer)
                    Me.KnownSoilType = 18
                    Me.PIindex = 38
                    Me.LLlimit = 65
                    Me.PLlimit = 27
                    Me.e0 = 1.1
                    Me.Cc = 0.75
                    Me.Cr = 0.1
                    Me.Kx = Math.Round(9.000000000000001E-09 * D.L, 10)
                    Me.Kz = Math.Round(3.0000000000000004E-09 * D.L, 10)
                    Me.Cv = Math.Round(0.1 * D.L ^ 2, 4) 'cv = 0.1 m2/year
                    Me.g70 = 0.0012
                    Me.PYmodel = 4
                    Me.e50 = 0.005
                    Me.Bond = Math.Round(1 * D.PR, D.rfc)

            End Select 'known soiltype


            'If not specified soil propperty, assign values
            If Kx = 0 Then Kx = 0.0000001 'cm/s 
            ' These defaults run for every call, even one with an unknown soil number. They
            ' replace only exact zeros, including a permeability that rounded to zero above. They
            ' are plain numbers and are not scaled by any converter.
            If Kz = 0 Then Kz = 0.00000001 'cm/sec
            ' Eu falls back to this soil's E when it was never set, so it takes whatever E the
            ' branch produced, or the old E if no branch ran.
            If Eu = 0 Then
                Eu = Me.E
            End If


            ' Only a recognised preset reaches the flag and Rankine steps; for an unknown number
            ' the method ends after the defaults above.
            If b_HasToBeModified Then
                ' The undrained and drained settings are mirror images: IsUndrained and IsDrained
                ' are always opposite, and Coefh and Coefv swap between 0 and 1.
                If b_IsUndrained Then
                    Me.IsUndrained = True
                    Me.IsDrained = False
                    ' UnDrainedType is reset to 0 only on the undrained path; the drained path
                    ' leaves its previous value.
                    Me.UnDrainedType = 0
                    Me.Coefh = 0
                    Me.Coefv = 1
                    ' ResetSoilsToRankine is called on both paths after the flags are set, so it
                    ' sees the final drainage state.
                    ResetSoilsToRankine(Me)
                Else
                    ' Drained settings apply to cases 10, 13, 14 and 15, the only branches that
                    ' set b_IsUndrained to False.
                    Me.IsUndrained = False
                    Me.IsDrained = True
                    Me.Coefh = 1
                    Me.Coefv = 0
                    ResetSoilsToRankine(Me)
                End If
            Else
                ' Leaving here and falling through to End Sub have the same effect; no further
                ' work follows in either path.
                Exit Sub
            End If

        End Sub


        ''' <summary>
        ''' Maps a soil code to a lowercase label. The order of the Case lines is not numeric: 1 is
        ''' clay and 2 is silt. Any code outside 0 to 4 returns an empty string rather than raising
        ''' an error. v is passed ByRef but not changed.
        ''' </summary>
        Public Shared Function returnsoiltypedscription(ByRef v As Integer) As String
            Select Case v
                Case 0
                    Return "sand"
                Case 2
                    Return "silt"
                Case 1
                    Return "clay"
                Case 3
                    Return "gravel"
                Case 4
                    Return "igm"
                Case Else
                    Return ""
            End Select
        End Function
        ''' <summary>
        ''' Writes one fixed organic-clay preset as plain numbers, then rescales them when the
        ''' project is not in unit system 1. Unlike SetParametersFromKnownSoil, it sets
        ''' KnownSoilType to nothing and makes no ResetSoilsToRankine call. It also sets name,
        ''' description, colour and variation use.
        ''' </summary>
        Public Sub SetSoilToOrganicClay(ByRef MyI As MODprojectInfo.ProjectInformation)
            SoilType = Define_SoilType.CLAYEY
            Name = "O1"
            Description = "Soft organic clay/peat"
            c = 0
            ' Su, gt, gd, E, Kx and the other values below are written unconverted; the
            ' ModifyUnits_Soil call at the end is the only unit handling in this method.
            Su = 350
            FR = 20
            FRcv = 20
            FRpeak = 15
            yAngle = 0
            gt = 105
            gd = 90

            UseInVariation = True
            Color = Drawing.Color.LightGreen
            Kx = 0.01
            Kz = 0.01
            Model = Define_ConstitutiveLaw.MC
            ' Both IsDrained and IsUndrained are set True here, whereas SetParametersFromKnownSoil
            ' always sets them to opposite values.
            IsDrained = True
            IsUndrained = True
            E = 60
            m = 0.8
            v = 0.45
            vur = 0.2
            Pref = 2
            Eoed = 60
            Cv = 100
            Ch = 300


            Cc = 0.5
            Cr = 0.05
            e0 = 1.5


            ' Here PYmodel is assigned from the Define_p_yCurveMethods enumeration, while the
            ' preset method writes bare numbers into the same field.
            PYmodel = Define_p_yCurveMethods.API
            kReese = 0

            e50 = 0.02

            f = 20

            Bond = 5


            ' Rescaling runs for every unit system other than 1, using a converter built with
            ' unitreduction 1 and passed to ModifyUnits_Soil with True.
            If MyI.UnitSystem <> 1 Then
                Dim unitreduction As Integer = 1
                Dim D As UnitConversion = DetermineUnitConvertor(unitreduction, MyI.UnitSystem)
                ModifyUnits_Soil(Me, D, True)
            End If

        End Sub

        ''' <summary>
        ''' Returns sqrt(sin²(θ−θ0) + r²·cos²(θ−θ0)), where r is AnisotropyRatio. The result equals
        ''' |r| when θ = θ0 and 1 when the two directions are 90° apart, and always lies between
        ''' those two values. With r = 2 and a 60° difference: sin² = 0.75, 4 × cos² = 1.0, so the
        ''' factor is √1.75 ≈ 1.323. The sign of r has no effect because it is squared.
        ''' </summary>
        Public Shared Function GetAnisotropicFactorEllipse(AnisotropyRatio As Double, theta As Double, ByRef IsRAD As Boolean, ByRef theta0DEG As Double) As Double
            ' This local c is unrelated to the Soil member c; the function is Shared and reads no
            ' instance field.
            Dim c As Double
            Dim th0 As Double
            Dim RAD_a As Double
            Dim RAD_th0 As Double

            RAD_a = theta
            ' theta0DEG always goes through Mod_Math.RAD, regardless of IsRAD.
            RAD_th0 = Mod_Math.RAD(theta0DEG)
            ' Only theta follows IsRAD: it is used as given when IsRAD is True and is multiplied
            ' by π/180 when False. IsRAD is ByRef but not modified.
            If IsRAD = False Then RAD_a = RAD_a * (Math.PI / 180)
            ' Both angles must be in radians at this point, since the difference feeds Math.Sin
            ' and Math.Cos directly.
            th0 = RAD_a - RAD_th0

            ' With r = 1 the expression reduces to sin² + cos² = 1 for every angle, so isotropic
            ' input always returns 1.
            c = Math.Sqrt(Math.Pow(Math.Sin(th0), 2) + AnisotropyRatio ^ 2 * Math.Pow(Math.Cos(th0), 2))
            Return c

        End Function

    End Class

End Module
End Namespace
