' Builds a catalogue of cone-penetration (CPT) pile-capacity methods and evaluates them. Each
' CPT_PileMethod carries a name, the pile-type and soil-type codes it accepts, a tip-or-side flag,
' and the CPT_Equation_Parameters objects in CapMethods; each configurator here adds exactly one.
' The Set*Methods_* builders create a fresh instance per method, call one SetTipFrom_/SetSideFrom_
' configurator on it and append it to the caller's list. A caller can filter entries with
' IsApplicableToPileType and IsApplicableToSoilType and pass a cone reading to
' CPT_Equation_Parameters.ReturnVal. ReturnVal converts the reading into the method's unit system,
' evaluates a linear-power equation or a piecewise curve, and scales the result back.
Namespace DEEPEX2014
Module MOD_CPT_PileMethods

    ''' <summary>
    ''' One capacity method. An instance is configured by calling exactly one configurator on a new
    ''' object. A second call on the same object would append to the same lists and overwrite Name,
    ''' so every builder uses a fresh instance for each method.
    ''' </summary>
    Public Class CPT_PileMethod
        Public Name As String
        ''' <summary>
        ''' The code also uses codes 0 and 6. IsApplicableToPileType treats an empty list, or any
        ''' list containing 0, as matching every pile type.
        ''' </summary>
        Public PileType As New System.Collections.Generic.List(Of Integer) ' 1:driven, 2:HP, 3:cast in situ, 4: drilled with enlarged tip (under reaming) 5: drilled no tip enlargement 
        ' Caution 1 and 2 are only allowable for tip
        'hence if side method, the pile type of 1 will not be allowed for side friction. (note the check)
        Public CapMethods As New System.Collections.Generic.List(Of CPT_Equation_Parameters)
        ' needs to have same number as soil types
        Public SoilTypes As New System.Collections.Generic.List(Of Integer) ' soil type, allowables are 0 for Sand, 1 for Clay, 2 for Silts, 3 for Gravel, 4 for Chalk
        Public FinesLimits As New System.Collections.Generic.List(Of SoilFinesLimits) ' if the list has only one value then this applies to all soil types. If it has more, then they apply to soil types as with same number.

        ''' <summary>
        ''' Codes stored in CPT_Equation_Parameters.IsRelatedTo to say which CPT channel feeds the
        ''' equation. Every configurator in this module uses only IsRelatedTo_qc.
        ''' </summary>
        Public Const IsRelatedTo_qc As Integer = 0
        Public Const IsRelatedTo_qt As Integer = 1
        Public Const IsRelatedTo_fs As Integer = 2


        ''' <summary>
        ''' Only tip configurators set this to True. Side configurators either leave the default
        ''' False or assign False explicitly.
        ''' </summary>
        Public IsTip As Boolean ' if this represents tip sampling

        ''' <summary>
        ''' All list fields get instances from their initializers, so they are empty rather than
        ''' Nothing when a configurator starts calling Add on them.
        ''' </summary>
        Sub New()

        End Sub
        ''' <summary>
        ''' Appends seven separately configured LPC side-friction curves to L: three for clay/silt,
        ''' then four for sand/gravel, in that order. The instance this is called on is not
        ''' modified.
        ''' </summary>
        Public Sub SetSideMethods_LPCL(ByRef L As List(Of CPT_PileMethod))
            Dim M As New CPT_PileMethod

            M.SetSideFrom_LPCL_ClaySilts_Curve1()
            Call L.Add(M)
            Dim MM As New CPT_PileMethod
            MM.SetSideFrom_LPCL_ClaySilts_Curve2()
            Call L.Add(MM)
            Dim MMM As New CPT_PileMethod
            MMM.SetSideFrom_LPCL_ClaySilts_Curve3()
            Call L.Add(MMM)
            Dim M1 As New CPT_PileMethod
            M1.SetSideFrom_LPCL_SandGravel_Curve1()
            Call L.Add(M1)
            Dim M2 As New CPT_PileMethod
            M2.SetSideFrom_LPCL_SandGravel_Curve2()
            Call L.Add(M2)
            Dim M3 As New CPT_PileMethod
            M3.SetSideFrom_LPCL_SandGravel_Curve3()
            Call L.Add(M3)
            Dim M4 As New CPT_PileMethod
            M4.SetSideFrom_LPCL_SandGravel_Curve4()
            Call L.Add(M4)
        End Sub

        ''' <summary>
        ''' Piecewise curve keyed on qc in unit system 2. PileType stays empty, so this method
        ''' matches every pile type and only soil types 1 and 2.
        ''' </summary>
        Public Sub SetSideFrom_LPCL_ClaySilts_Curve1()
            Name = "LPC Method for Clay-silts, Graph 1"
            SoilTypes.Add(2)
            SoilTypes.Add(1)
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 ' all values are in kg/cm2. Gah.
            ' The x grid runs from 0 to 8000. If a reading is above the last x and the lookup in
            ' ReturnValPath reports no match, the last y is returned.
            C.xVal = {0, 250, 500, 1000, 1500, 2000, 3000, 4000, 5000, 6000, 7000, 8000}
            C.yVal = {0, 13, 21, 34.7, 36.7, 38, 38.8, 40, 40.5, 41.5, 41.8}
            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Same qc grid and soils as Curve1, with a higher y curve.
        ''' </summary>
        Public Sub SetSideFrom_LPCL_ClaySilts_Curve2()
            Name = "LPC Method for Clay-silts, Graph 2"
            SoilTypes.Add(2)
            SoilTypes.Add(1)
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 ' all values are in kg/cm2. Gah.
            C.xVal = {0, 250, 500, 1000, 1500, 2000, 3000, 4000, 5000, 6000, 7000, 8000}
            C.yVal = {0, 21, 39.5, 61, 73, 80, 84.8, 86.5, 88.8, 91, 84, 96}
            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Same qc grid and soils as the other clay-silt curves, with the highest of the three y
        ''' curves.
        ''' </summary>
        Public Sub SetSideFrom_LPCL_ClaySilts_Curve3()
            Name = "LPC Method for Clay-silts, Graph 2"
            SoilTypes.Add(2)
            SoilTypes.Add(1)
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 ' all values are in kg/cm2. Gah.
            C.xVal = {0, 250, 500, 1000, 1500, 2000, 3000, 4000, 5000, 6000, 7000, 8000}
            C.yVal = {0, 28.5, 53.5, 80, 95, 105, 114.8, 120, 123, 125, 128, 130}
            CapMethods.Add(C)
        End Sub

        ''' <summary>
        ''' Sand/gravel curves use soil codes 0 and 3 and no pile-type restriction. Their qc grid
        ''' reaches 40000, five times the clay-silt range.
        ''' </summary>
        Public Sub SetSideFrom_LPCL_SandGravel_Curve1()
            Name = "LPC Method for Sands-Gravels, Graph 1"
            SoilTypes.Add(0)
            SoilTypes.Add(3)
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 ' all values are in kg/cm2. Gah.
            ' Every sand-gravel curve shares this grid. From 15000 upward, y changes by only a few
            ' units here, so readings above the grid end are clamped to 40.
            C.xVal = {0, 1250, 2500, 5000, 7500, 10000, 15000, 20000, 25000, 30000, 35000, 40000}
            C.yVal = {0, 15, 23, 31, 36, 37.5, 38, 38.7, 39, 40, 40, 40}
            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Same grid as Graph 1, with larger y values.
        ''' </summary>
        Public Sub SetSideFrom_LPCL_SandGravel_Curve2()
            Name = "LPC Method for Sands-Gravels, Graph 2"
            SoilTypes.Add(0)
            SoilTypes.Add(3)
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 ' all values are in kg/cm2. Gah.
            C.xVal = {0, 1250, 2500, 5000, 7500, 10000, 15000, 20000, 25000, 30000, 35000, 40000}
            C.yVal = {0, 23, 43, 65, 76.5, 82.5, 92, 93.2, 94, 94.5, 95, 96}

            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Same grid; the curve flattens to about 135 at the top of the range.
        ''' </summary>
        Public Sub SetSideFrom_LPCL_SandGravel_Curve3()
            Name = "LPC Method for Sands-Gravels, Graph 3"
            SoilTypes.Add(0)
            SoilTypes.Add(3)
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 ' all values are in kg/cm2. Gah.
            C.xVal = {0, 1250, 2500, 5000, 7500, 10000, 15000, 20000, 25000, 30000, 35000, 40000}
            C.yVal = {0, 28.8, 54, 85, 104, 114, 124.5, 128, 130, 131.5, 133, 135}

            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Same grid, with the largest y values of the four sand-gravel curves.
        ''' </summary>
        Public Sub SetSideFrom_LPCL_SandGravel_Curve4()
            Name = "LPC Method for Sands-Gravels, Graph 4"
            SoilTypes.Add(0)
            SoilTypes.Add(3)
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 ' all values are in kg/cm2. Gah.
            C.xVal = {0, 1250, 2500, 5000, 7500, 10000, 15000, 20000, 25000, 30000, 35000, 40000}
            C.yVal = {0, 28.8, 54, 85, 109, 123, 140.5, 148, 152.5, 154, 156, 158}

            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Appends the two LPC tip methods to L: silts/clays first, then sands/gravels.
        ''' </summary>
        Public Sub SetTipMethods_LPCL(ByRef L As List(Of CPT_PileMethod))
            Dim M As New CPT_PileMethod

            M.SetTipFrom_LPC_Silts_Clays()
            Call L.Add(M)
            Dim MM As New CPT_PileMethod
            MM.SetTipFrom_LPC_SandsGravels()
            Call L.Add(MM)

        End Sub

        ''' <summary>
        ''' Pile type 0 makes this match any pile type. Because no curve is defined, ReturnVal uses
        ''' the equation 0.375·(qc − 0)^1 + 0. For example, qc 100 in unit system 1 gives 37.5. With
        ''' b = 0 and no cap, the unit conversion in ReturnVal cancels, so the answer is 0.375 times
        ''' the reading in any project unit system.
        ''' </summary>
        Public Sub SetTipFrom_LPC_SandsGravels()
            Name = "LPC method"
            PileType.Add(0)
            SoilTypes.Add(0)
            SoilTypes.Add(3)
            IsTip = True
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.UnitSystem = 1
            C.alpha = 0.375
            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Same form as the sand-gravel tip, but with alpha 0.6: qc 100 gives 60. Soil codes 1 and
        ''' 2, any pile type.
        ''' </summary>
        Public Sub SetTipFrom_LPC_Silts_Clays()
            Name = "LPC method"
            PileType.Add(0)
            SoilTypes.Add(1)
            SoilTypes.Add(2)
            IsTip = True
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.UnitSystem = 1
            C.alpha = 0.6
            CapMethods.Add(C)
        End Sub

        ''' <summary>
        ''' Appends four side methods in this order: FHWA baseline, FHWA limit, Bustamante screw
        ''' piles, NEN 6743.
        ''' </summary>
        Public Sub SetSideMethods_FHWA_GEC8(ByRef L As List(Of CPT_PileMethod))
            Dim M As New CPT_PileMethod
            M.SetSideFrom_FHWA_GEC8_Baseline()
            Call L.Add(M)
            Dim MM As New CPT_PileMethod
            MM.SetSideFrom_FHWA_GEC8_Limit()
            Call L.Add(MM)
            Dim MMM As New CPT_PileMethod
            MMM.SetSideFrom_Bustamante()
            Call L.Add(MMM)
            Dim Mmmm As New CPT_PileMethod
            Mmmm.SetSideFrom_NEN_6743()
            Call L.Add(Mmmm)
        End Sub
        ''' <summary>
        ''' Appends six tip methods in this order: two FHWA, Bustamante, and three DD-pile variants
        ''' (low, average, high).
        ''' </summary>
        Public Sub SetTipMethods_FHWA_GEC8(ByRef L As List(Of CPT_PileMethod))
            Dim M As New CPT_PileMethod
            M.SetTipFrom_FHWA_GEC8_Baseline()
            Call L.Add(M)
            Dim MM As New CPT_PileMethod
            MM.SetTipFrom_FHWA_GEC8_UpperLimit()
            Call L.Add(MM)
            Dim MMM As New CPT_PileMethod
            MMM.SetTipFromBustamante()
            Call L.Add(MMM)
            Dim MMMM As New CPT_PileMethod
            MMMM.SetTipFrom_DDpilesLow()
            Call L.Add(MMMM)
            Dim MMMMM As New CPT_PileMethod
            MMMMM.SetTipFrom_DDpilesAverage()
            Call L.Add(MMMMM)
            Dim MMMMMM As New CPT_PileMethod
            MMMMMM.SetTipFrom_DDpilesHigh()
            Call L.Add(MMMMMM)


        End Sub

        ''' <summary>
        ''' No soil types are added, so IsApplicableToSoilType accepts every soil. Tip value is
        ''' 0.4·qc with no offset or cap: qc 50 gives 20.
        ''' </summary>
        Public Sub SetTipFrom_DDpilesLow()
            Name = "DD Piles - low range"
            PileType.Add(6)
            IsTip = True
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.UnitSystem = 1
            C.alpha = 0.4
            CapMethods.Add(C)

        End Sub
        ''' <summary>
        ''' Same as the low range plus b = 14, so qc 50 gives 0.4·50 + 14 = 34. Because b is in unit
        ''' system 1, a project in another unit system gets the offset rescaled by ReturnVal, not
        ''' applied as a raw 14.
        ''' </summary>
        Public Sub SetTipFrom_DDpilesAverage()
            Name = "DD Piles - average range"
            PileType.Add(6)

            IsTip = True
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.UnitSystem = 1
            C.alpha = 0.4
            C.b = 14
            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Offset 28: qc 50 gives 48. Same pile type and soil rule as the other DD variants.
        ''' </summary>
        Public Sub SetTipFrom_DDpilesHigh()
            Name = "DD Piles - high range"
            PileType.Add(6)

            IsTip = True
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.UnitSystem = 1
            C.alpha = 0.4
            C.b = 28
            CapMethods.Add(C)
        End Sub

        ''' <summary>
        ''' Side value is 0.01·qc + 0.8, capped at 4.4 by ReturnValEquation. For example, qc 200
        ''' gives 2.8 and qc 400 would give 4.8, which is cut to 4.4. The cap takes over from qc 360
        ''' upward.
        ''' </summary>
        Public Sub SetSideFrom_FHWA_GEC8_Baseline()
            Name = "FHWA GEC8, Baseline dirty rounded, uniform"
            PileType.Add(5)
            IsTip = False
            Dim C As New CPT_Equation_Parameters
            SoilTypes.Add(3) ' gravel
            SoilTypes.Add(0) ' sand
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.UnitSystem = 1 'tsf to ksf
            C.alpha = 0.01
            C.b = 0.8
            C.HasMax = True
            C.ValMax = 4.4 'ksf
            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' No offset here: 0.01·qc capped at 3.4, so the cap is reached at qc 340 (qc 250 gives
        ''' 2.5).
        ''' </summary>
        Public Sub SetSideFrom_FHWA_GEC8_Limit()
            Name = "FHWA GEC8, Upper Limit- clean, angular, well graded"
            PileType.Add(5)
            IsTip = False
            Dim C As New CPT_Equation_Parameters
            SoilTypes.Add(3) ' gravel
            SoilTypes.Add(0) ' sand
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.UnitSystem = 1 'tsf to ksf
            C.alpha = 0.01
            C.HasMax = True
            C.ValMax = 3.4 'ksf
            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Tip value is 0.4·qc capped at 150, reached at qc 375. The cap is in the equation's own
        ''' units and is applied before ReturnVal scales back to project units.
        ''' </summary>
        Public Sub SetTipFrom_FHWA_GEC8_Baseline()
            Name = "FHWA GEC8, Baseline dirty rounded, uniform"
            PileType.Add(6)
            IsTip = True
            Dim C As New CPT_Equation_Parameters
            SoilTypes.Add(3) ' gravel
            SoilTypes.Add(0) ' sand
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.UnitSystem = 1 'tsf to ksf
            C.alpha = 0.4
            C.HasMax = True
            C.ValMax = 150 'ksf
            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' 0.4·qc + 28 capped at 178. This also hits the cap at qc 375, since (178 − 28) / 0.4 =
        ''' 375.
        ''' </summary>
        Public Sub SetTipFrom_FHWA_GEC8_UpperLimit()
            Name = "FHWA GEC8, upper limit, angular, well graded"
            PileType.Add(6)
            IsTip = True
            Dim C As New CPT_Equation_Parameters
            SoilTypes.Add(3) ' gravel
            SoilTypes.Add(0) ' sand
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.UnitSystem = 1 'tsf to ksf
            C.alpha = 0.4
            C.b = 28
            C.HasMax = True
            C.ValMax = 178 'ksf
            CapMethods.Add(C)
        End Sub

        ''' <summary>
        ''' Curve-based side method for pile type 5 and soils 0 and 3. IsTip keeps its default
        ''' False.
        ''' </summary>
        Public Sub SetSideFrom_Bustamante()
            Name = "Bustamante 1993 - Screw piles, sand and gravel"
            SoilTypes.Add(0)
            SoilTypes.Add(3)
            PileType.Add(5)
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'MPa
            ' ReDim to 6 creates seven zeroed elements. Index 0 is never assigned, so the curve
            ' starts at (0, 0) and the listed points begin at index 1.
            ReDim C.xVal(6)
            ReDim C.yVal(6)
            C.xVal(1) = 1000
            ' The 3500/3501 pair makes an almost vertical step from 75 to 100, so readings just
            ' either side of 3500 fall on different branches.
            C.xVal(2) = 3500
            C.xVal(3) = 3501
            C.xVal(4) = 8000
            C.xVal(5) = 12000
            C.xVal(6) = 19150
            C.yVal(1) = 15
            C.yVal(2) = 75
            C.yVal(3) = 100
            C.yVal(4) = 135
            C.yVal(5) = 150
            C.yVal(6) = 185 ' KPa
            CapMethods.Add(C)

        End Sub
        ''' <summary>
        ''' Tip value is 0.6·qc in unit system 2 for pile type 5 and soils 0 and 3: qc 1000 gives
        ''' 600.
        ''' </summary>
        Public Sub SetTipFromBustamante()
            Name = "Bustamante 1993 - Screw piles, sand and gravel"
            SoilTypes.Add(0)
            SoilTypes.Add(3)
            PileType.Add(5)
            IsTip = True
            Dim C As New CPT_Equation_Parameters

            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.UnitSystem = 2 'MPa
            C.alpha = 0.6
            CapMethods.Add(C)
        End Sub


        ''' <summary>
        ''' No soil types are given, so every soil matches. Side value is 0.009·qc capped at 3.12;
        ''' the cap applies from qc of about 346.7 (qc 200 gives 1.8).
        ''' </summary>
        Public Sub SetSideFrom_NEN_6743()
            Name = "FHWA-GEC8, Dutch code NEN 6743"
            PileType.Add(5)
            IsTip = False
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.UnitSystem = 1 'tsf to ksf
            C.alpha = 0.009
            C.HasMax = True
            C.ValMax = 3.12 'ksf



            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Equation 0.12·qc + 100 in unit system 2, accepting pile types 5 and 6 and any soil. For
        ''' example, qc 500 gives 160.
        ''' </summary>
        Public Sub SetTipFrom_DIN_4014()
            Name = "German DIN 4014"
            PileType.Add(5)
            PileType.Add(6)
            IsTip = False
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.UnitSystem = 2
            C.alpha = 0.12
            C.b = 100 'kg/cm2
            CapMethods.Add(C)
        End Sub

        ''' <summary>
        ''' True when PileType is empty or contains the code 0, both meaning "any pile". Otherwise
        ''' it is True only if the given code is in the list. The first two branches are empty on
        ''' purpose and leave the preset True in place.
        ''' </summary>
        Function IsApplicableToPileType(ByRef MyPileType) As Boolean
            IsApplicableToPileType = True
            If PileType.Count = 0 Then

            ElseIf PileType.Contains(0) Then
            ElseIf Not PileType.Contains(MyPileType) Then
                IsApplicableToPileType = False
            End If
        End Function
        ''' <summary>
        ''' An empty SoilTypes list accepts every soil; otherwise the soil code must be listed.
        ''' Unlike the pile-type check, 0 has no wildcard meaning here, because 0 is the sand code.
        ''' </summary>
        Function IsApplicableToSoilType(ByRef MySoilType) As Boolean
            IsApplicableToSoilType = True
            If SoilTypes.Count = 0 Then
                ' assume .... this code is ALREADY BEING CHECKED AT MODULE CALLING THIS
                ' this is triggered by a check boxes 
                ' If there are no soil types then this function does not apply
            ElseIf Not SoilTypes.Contains(MySoilType) Then
                IsApplicableToSoilType = False
            End If

        End Function


        ''' <summary>
        ''' Appends eight LCPC tip methods: clay, silt, sand-gravel and chalk for group I, then the
        ''' same four soils for group II.
        ''' </summary>
        Sub SetTipMethods_LCPC_1982(ByRef L As List(Of CPT_PileMethod))
            Dim M As New CPT_PileMethod

            M.SetTipFrom_LCPC_Clays_GroupI()
            Call L.Add(M)
            Dim MM As New CPT_PileMethod

            MM.SetTipFrom_LCPC_Silt_GroupI()
            Call L.Add(MM)
            Dim MMM As New CPT_PileMethod

            MMM.SetTipFrom_LCPC_SandGravel_GroupI()
            Call L.Add(MMM)
            Dim M4 As New CPT_PileMethod

            M4.SetTipFrom_LCPC_Chalk_GroupI()
            Call L.Add(M4)

            Dim M5 As New CPT_PileMethod
            M5.SetTipFrom_LCPC_Clays_GroupII()
            Call L.Add(M5)

            Dim M6 As New CPT_PileMethod
            M6.SetTipFrom_LCPC_Silt_GroupII()
            Call L.Add(M6)


            Dim M7 As New CPT_PileMethod
            M7.SetTipFrom_LCPC_SandGravel_GroupII()
            Call L.Add(M7)

            Dim M8 As New CPT_PileMethod
            M8.SetTipFrom_LCPC_Chalk_GroupII()
            Call L.Add(M8)


        End Sub

        ''' <summary>
        ''' Group I (pile types 1 and 3) clay tip curve. The y values are entered as bearing factors
        ''' and turned into tip values by the loop below.
        ''' </summary>
        Public Sub SetTipFrom_LCPC_Clays_GroupI()
            Name = "LCPC method clays"
            PileType.Add(1)
            PileType.Add(3)
            SoilTypes.Add(1)
            IsTip = True
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(5)
            ReDim C.yVal(5)
            C.xVal(0) = 0
            ' The 999/1000 pair turns the factor step from 0.4 to 0.35 into a near-vertical drop
            ' in the curve. After the multiplication, 999 maps to 399.6 and 1000 maps to 350.
            C.xVal(1) = 999
            C.xVal(2) = 1000
            C.xVal(3) = 5000
            C.xVal(4) = 5001
            C.xVal(5) = 40000


            C.yVal(0) = 0.4
            C.yVal(1) = 0.4
            C.yVal(2) = 0.35
            C.yVal(3) = 0.35
            C.yVal(4) = 0.45
            C.yVal(5) = 0.45


            ' This loop must run after both arrays are filled, and only once; running it again
            ' would multiply the values a second time. Its bound comes from yVal, so xVal must be
            ' at least as long. The resulting points are (0,0), (999,399.6), (1000,350),
            ' (5000,1750), (5001,2250.45) and (40000,18000).
            For I = 0 To C.yVal.GetUpperBound(0)
                C.yVal(I) *= C.xVal(I) ' convert alpha to the actual value qp
            Next

            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Group II pile types (2, 4, 5, 6) with factors 0.05 higher than group I. For example, qc
        ''' 3000 lies between (1000,450) and (5000,2250) and gives 1350.
        ''' </summary>
        Public Sub SetTipFrom_LCPC_Clays_GroupII()
            Name = "LCPC method clays"
            ' the difference in group I and II in LCPC method is that the measure is repeated over a distance over the pile and average considered. It is useful with continuous fight augers, but for screw piles I assume it is of no benefit.

            ' we will take alpha curve as for group I but negligible error because qp increase with additional length is very small (0.01)
            PileType.Add(2)
            PileType.Add(4)
            PileType.Add(6)
            PileType.Add(5)
            SoilTypes.Add(1)
            IsTip = True
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(5)
            ReDim C.yVal(5)
            C.xVal(0) = 0
            C.xVal(1) = 999
            C.xVal(2) = 1000
            C.xVal(3) = 5000
            C.xVal(4) = 5001
            C.xVal(5) = 40000


            C.yVal(0) = 0.5
            C.yVal(1) = 0.5
            C.yVal(2) = 0.45
            C.yVal(3) = 0.45
            C.yVal(4) = 0.55
            C.yVal(5) = 0.55


            For I = 0 To C.yVal.GetUpperBound(0)
                C.yVal(I) *= C.xVal(I) ' convert alpha to the actual value qp
            Next

            CapMethods.Add(C)
        End Sub

        Public Sub SetTipFrom_LCPC_Silt_GroupI()
            Name = "LCPC method silts"
            PileType.Add(1)
            PileType.Add(3)
            SoilTypes.Add(2)
            IsTip = True
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(3)
            ReDim C.yVal(3)

            C.xVal(0) = 0
            C.xVal(1) = 5000
            C.xVal(2) = 5001
            C.xVal(3) = 40000

            C.yVal(0) = 0.4
            C.yVal(1) = 0.4
            C.yVal(2) = 0.45
            C.yVal(3) = 0.45

            For I = 0 To C.yVal.GetUpperBound(0)
                C.yVal(I) *= C.xVal(I) ' convert alpha to the actual value qp
            Next

            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Silt group II uses the same grid with factors 0.5 and 0.55. This gives (5000,2500),
        ''' (5001,2750.55) and (40000,22000).
        ''' </summary>
        Public Sub SetTipFrom_LCPC_Silt_GroupII()
            Name = "LCPC method clays"
            ' the difference in group I and II in LCPC method is that the measure is repeated over a distance over the pile and average considered. It is useful with continuous fight augers, but for screw piles I assume it is of no benefit.

            ' we will take alpha curve as for group I but negligible error because qp increase with additional length is very small (0.01)
            PileType.Add(2)
            PileType.Add(4)
            PileType.Add(6)
            PileType.Add(5)
            SoilTypes.Add(2)
            IsTip = True
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(3)
            ReDim C.yVal(3)

            C.xVal(0) = 0
            C.xVal(1) = 5000
            C.xVal(2) = 5001
            C.xVal(3) = 40000

            C.yVal(0) = 0.5
            C.yVal(1) = 0.5
            C.yVal(2) = 0.55
            C.yVal(3) = 0.55

            For I = 0 To C.yVal.GetUpperBound(0)
                C.yVal(I) *= C.xVal(I) ' convert alpha to the actual value qp
            Next

            CapMethods.Add(C)
        End Sub

        ''' <summary>
        ''' Here the factor steps down at 12000, so the tip curve falls from 4800 at 12000 to about
        ''' 3600.3 at 12001. A reading just above 12000 therefore gives a lower tip value than one
        ''' just below it.
        ''' </summary>
        Public Sub SetTipFrom_LCPC_SandGravel_GroupI()
            Name = "LCPC method sand gravel"
            PileType.Add(1)
            PileType.Add(3)
            SoilTypes.Add(0)
            SoilTypes.Add(3)
            IsTip = True
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(4)
            ReDim C.yVal(4)

            C.xVal(0) = 0
            C.xVal(1) = 5000
            C.xVal(2) = 12000
            C.xVal(3) = 12001
            C.xVal(4) = 40000

            C.yVal(0) = 0.4
            C.yVal(1) = 0.4
            C.yVal(2) = 0.4
            C.yVal(3) = 0.3
            C.yVal(4) = 0.3


            For I = 0 To C.yVal.GetUpperBound(0)
                C.yVal(I) *= C.xVal(I) ' convert alpha to the actual value qp
            Next

            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Group II sand-gravel uses factors 0.5 then 0.4. This gives (12000,6000), then
        ''' (12001,4800.4), ending at (40000,16000).
        ''' </summary>
        Public Sub SetTipFrom_LCPC_SandGravel_GroupII()
            Name = "LCPC method sand gravel II"
            ' the difference in group I and II in LCPC method is that the measure is repeated over a distance over the pile and average considered. It is useful with continuous fight augers, but for screw piles I assume it is of no benefit.

            ' we will take alpha curve as for group I but negligible error because qp increase with additional length is very small (0.01)
            PileType.Add(2)
            PileType.Add(4)
            PileType.Add(6)
            PileType.Add(5)
            SoilTypes.Add(0)
            SoilTypes.Add(3)
            IsTip = True
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(4)
            ReDim C.yVal(4)

            C.xVal(0) = 0
            C.xVal(1) = 5000
            C.xVal(2) = 12000
            C.xVal(3) = 12001
            C.xVal(4) = 40000

            C.yVal(0) = 0.5
            C.yVal(1) = 0.5
            C.yVal(2) = 0.5
            C.yVal(3) = 0.4
            C.yVal(4) = 0.4

            For I = 0 To C.yVal.GetUpperBound(0)
                C.yVal(I) *= C.xVal(I) ' convert alpha to the actual value qp
            Next

            CapMethods.Add(C)
        End Sub

        Public Sub SetTipFrom_LCPC_Chalk_GroupI()
            Name = "LCPC method Chalk"
            PileType.Add(1)
            PileType.Add(3)
            SoilTypes.Add(4)
            IsTip = True
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.UnitSystem = 2 'kPa to Kg/cm2
            C.alpha = 0.2
            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Chalk group II is curve-based: factors 0.3 then 0.4 give (5000,1500), (5001,2000.4) and
        ''' (40000,16000).
        ''' </summary>
        Public Sub SetTipFrom_LCPC_Chalk_GroupII()
            Name = "LCPC method Chalk"
            PileType.Add(2)
            PileType.Add(4)
            PileType.Add(6)
            PileType.Add(5)
            SoilTypes.Add(4)
            IsTip = True
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.UnitSystem = 2 'kPa to Kg/cm2

            C.IsDefinedPTS = True
            ReDim C.xVal(3)
            ReDim C.yVal(3)
            C.xVal(0) = 0
            C.xVal(1) = 5000
            C.xVal(2) = 5001
            C.xVal(3) = 40000

            C.yVal(0) = 0.3
            C.yVal(1) = 0.3
            C.yVal(2) = 0.4
            C.yVal(3) = 0.4
            For I = 0 To C.yVal.GetUpperBound(0)
                C.yVal(I) *= C.xVal(I) ' convert alpha to the actual value qp
            Next
            CapMethods.Add(C)
        End Sub


        ''' <summary>
        ''' Appends sixteen LCPC side methods: four soils (clay, silt, sand-gravel, chalk), each
        ''' with variants IA, IB, IIA and IIB, in that order.
        ''' </summary>
        Sub SetSideMethods_LCPC_1982(ByRef L As List(Of CPT_PileMethod))
            Dim M As New CPT_PileMethod

            M.SetSideFrom_LCPC_Clays_GroupIA()
            Call L.Add(M)

            ' M is pointed at a new object before each configurator, so every list entry is a
            ' separate method. Configuring the object already added would append to its lists a
            ' second time and overwrite its name.
            M = New CPT_PileMethod
            M.SetSideFrom_LCPC_Clays_GroupIB()
            Call L.Add(M)

            M = New CPT_PileMethod
            M.SetSideFrom_LCPC_Clays_GroupIIA()
            Call L.Add(M)

            M = New CPT_PileMethod
            M.SetSideFrom_LCPC_Clays_GroupIIB()
            Call L.Add(M)


            M = New CPT_PileMethod
            M.SetSideFrom_LCPC_SILT_GroupIA()
            Call L.Add(M)

            M = New CPT_PileMethod
            M.SetSideFrom_LCPC_SILT_GroupIB()
            Call L.Add(M)

            M = New CPT_PileMethod
            M.SetSideFrom_LCPC_SILT_GroupIIA()
            Call L.Add(M)
            M = New CPT_PileMethod
            M.SetSideFrom_LCPC_SILT_GroupIIB()
            Call L.Add(M)

            M = New CPT_PileMethod
            M.SetSideFrom_LCPC_SandGravel_GroupIA()
            Call L.Add(M)
            M = New CPT_PileMethod
            M.SetSideFrom_LCPC_SandGravel_GroupIB()
            Call L.Add(M)

            M = New CPT_PileMethod
            M.SetSideFrom_LCPC_SandGravel_GroupIIA()
            Call L.Add(M)
            M = New CPT_PileMethod
            M.SetSideFrom_LCPC_SandGravel_GroupIIB()
            Call L.Add(M)

            M = New CPT_PileMethod
            M.SetSideFrom_LCPC_CHALK_GroupIA()
            Call L.Add(M)
            M = New CPT_PileMethod
            M.SetSideFrom_LCPC_CHALK_GroupIB()
            Call L.Add(M)
            M = New CPT_PileMethod
            M.SetSideFrom_LCPC_CHALK_GroupIIA()
            Call L.Add(M)
            M = New CPT_PileMethod
            M.SetSideFrom_LCPC_CHALK_GroupIIB()
            Call L.Add(M)


        End Sub

        ''' <summary>
        ''' Unlike the tip curves, these y values are side-friction values taken as they are, with
        ''' no multiplication loop. Each segment keeps y/x roughly constant; for example, 1000 → 25
        ''' and 5000 → 125 both give 0.025.
        ''' </summary>
        Public Sub SetSideFrom_LCPC_Clays_GroupIA()
            Name = "LCPC method clays"
            PileType.Add(1)
            PileType.Add(5) ' not in original. Added because supposedly has higher capacity to got through clay
            SoilTypes.Add(1)

            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(5)
            ReDim C.yVal(5)

            C.xVal(0) = 0
            C.xVal(1) = 999
            C.xVal(2) = 1000
            C.xVal(3) = 5000
            C.xVal(4) = 5001
            C.xVal(5) = 40000

            C.yVal(0) = 0
            C.yVal(1) = 33.33
            C.yVal(2) = 25
            C.yVal(3) = 125
            C.yVal(4) = 83.33
            C.yVal(5) = 667


            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Pile type 3 clay curve on the same grid, with y about half of IA above 1000: 5000 gives
        ''' 62.5 and 40000 gives 333.
        ''' </summary>
        Public Sub SetSideFrom_LCPC_Clays_GroupIB()
            Name = "LCPC method clays"
            PileType.Add(3)
            SoilTypes.Add(1)

            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(5)
            ReDim C.yVal(5)

            C.xVal(0) = 0
            C.xVal(1) = 999
            C.xVal(2) = 1000
            C.xVal(3) = 5000
            C.xVal(4) = 5001
            C.xVal(5) = 40000

            C.yVal(0) = 0
            C.yVal(1) = 11.11
            C.yVal(2) = 12.5
            C.yVal(3) = 62.5
            C.yVal(4) = 41.7
            C.yVal(5) = 333
            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Pile type 2 clay curve. It matches IA from 1000 up, but below 1000 it follows the lower
        ''' IB values (999 gives 11.11).
        ''' </summary>
        Public Sub SetSideFrom_LCPC_Clays_GroupIIA()
            Name = "LCPC method clays"
            PileType.Add(2)
            SoilTypes.Add(1)

            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(5)
            ReDim C.yVal(5)

            C.xVal(0) = 0
            C.xVal(1) = 999
            C.xVal(2) = 1000
            C.xVal(3) = 5000
            C.xVal(4) = 5001
            C.xVal(5) = 40000

            C.yVal(0) = 0
            C.yVal(1) = 11.11
            C.yVal(2) = 25
            C.yVal(3) = 125
            C.yVal(4) = 83.33
            C.yVal(5) = 667
            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Pile type 2 again, with the reverse mix: IA's 33.3 below 1000, then IB's values from
        ''' 1000 upward.
        ''' </summary>
        Public Sub SetSideFrom_LCPC_Clays_GroupIIB()
            Name = "LCPC method clays"
            PileType.Add(2)
            SoilTypes.Add(1)

            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(5)
            ReDim C.yVal(5)

            C.xVal(0) = 0
            C.xVal(1) = 999
            C.xVal(2) = 1000
            C.xVal(3) = 5000
            C.xVal(4) = 5001
            C.xVal(5) = 40000

            C.yVal(0) = 0
            C.yVal(1) = 33.3
            C.yVal(2) = 12.5
            C.yVal(3) = 62.5
            C.yVal(4) = 41.7
            C.yVal(5) = 333
            CapMethods.Add(C)
        End Sub


        ''' <summary>
        ''' Equation-based: qc/60 with no cap, since b, x1 and the limits keep their defaults. For
        ''' example, qc 6000 gives 100.
        ''' </summary>
        Public Sub SetSideFrom_LCPC_SILT_GroupIA()
            Name = "LCPC method Silt"
            PileType.Add(1)
            PileType.Add(5) ' not in original. Added because supposedly has higher capacity to got through clay
            SoilTypes.Add(2)

            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.UnitSystem = 2 'kPa to Kg/cm2
            C.alpha = 1.0 / 60
            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Curve for pile type 3 with one break at 5000. The value rises to 33.33, then steps to
        ''' 41.67 at 5001.
        ''' </summary>
        Public Sub SetSideFrom_LCPC_SILT_GroupIB()
            Name = "LCPC method Silt"
            PileType.Add(3)
            SoilTypes.Add(2)

            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2

            ReDim C.xVal(3)
            ReDim C.yVal(3)

            C.xVal(0) = 0
            C.xVal(1) = 5000
            C.xVal(2) = 5001
            C.xVal(3) = 40000

            C.yVal(0) = 0
            C.yVal(1) = 33.33
            C.yVal(2) = 41.67
            C.yVal(3) = 333

            CapMethods.Add(C)
        End Sub


        ''' <summary>
        ''' Same qc/60 equation as IA, but for pile type 2 only.
        ''' </summary>
        Public Sub SetSideFrom_LCPC_SILT_GroupIIA()
            Name = "LCPC method SILT"
            PileType.Add(2)
            SoilTypes.Add(2)

            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.UnitSystem = 2 'kPa to Kg/cm2
            C.alpha = 1.0 / 60
            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Half the IIA slope: qc 6000 gives 50.
        ''' </summary>
        Public Sub SetSideFrom_LCPC_SILT_GroupIIB()
            Name = "LCPC method SILT"
            ' soft dredge silts 
            PileType.Add(2)
            SoilTypes.Add(2)
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.UnitSystem = 2 'kPa to Kg/cm2
            C.alpha = 1.0 / 120

            CapMethods.Add(C)
        End Sub

        ''' <summary>
        ''' Two breaks, at 5000 and 12000. At each break y drops: 83.33 to 50, then 120 to 80. So
        ''' just past 5000 or 12000 the friction is lower than just before.
        ''' </summary>
        Public Sub SetSideFrom_LCPC_SandGravel_GroupIA()
            Name = "LCPC method sand-gravel"
            PileType.Add(1)
            PileType.Add(5)
            SoilTypes.Add(0)
            SoilTypes.Add(3)

            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(5)
            ReDim C.yVal(5)

            C.xVal(0) = 0
            C.xVal(1) = 5000
            C.xVal(2) = 5001
            C.xVal(3) = 12000
            C.xVal(4) = 12001
            C.xVal(5) = 40000

            C.yVal(0) = 0
            C.yVal(1) = 83.33
            C.yVal(2) = 50
            C.yVal(3) = 120
            C.yVal(4) = 80
            C.yVal(5) = 267
            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Same grid as IA, with y values at about 40 to 50 percent of IA: 133 at 40000 against
        ''' 267.
        ''' </summary>
        Public Sub SetSideFrom_LCPC_SandGravel_GroupIB()
            Name = "LCPC method Sand-Gravel"
            PileType.Add(3)
            SoilTypes.Add(0)
            SoilTypes.Add(3)

            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(5)
            ReDim C.yVal(5)

            C.xVal(0) = 0
            C.xVal(1) = 5000
            C.xVal(2) = 5001
            C.xVal(3) = 12000
            C.xVal(4) = 12001
            C.xVal(5) = 40000

            C.yVal(0) = 0
            C.yVal(1) = 33.33
            C.yVal(2) = 25
            C.yVal(3) = 60
            C.yVal(4) = 40
            C.yVal(5) = 133
            CapMethods.Add(C)

        End Sub

        ''' <summary>
        ''' Pile type 2, with values identical to IA.
        ''' </summary>
        Public Sub SetSideFrom_LCPC_SandGravel_GroupIIA()
            Name = "LCPC method Sand-Gravel"
            PileType.Add(2)
            SoilTypes.Add(0)
            SoilTypes.Add(3)

            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(5)
            ReDim C.yVal(5)

            C.xVal(0) = 0
            C.xVal(1) = 5000
            C.xVal(2) = 5001
            C.xVal(3) = 12000
            C.xVal(4) = 12001
            C.xVal(5) = 40000

            C.yVal(0) = 0
            C.yVal(1) = 83.33
            C.yVal(2) = 50
            C.yVal(3) = 120
            C.yVal(4) = 80
            C.yVal(5) = 267
            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Unlike the other sand-gravel curves, y stays at 60 across the 12000/12001 break and then
        ''' rises to 200.
        ''' </summary>
        Public Sub SetSideFrom_LCPC_SandGravel_GroupIIB()
            Name = "LCPC method Sand-Gravel"
            PileType.Add(2)
            SoilTypes.Add(0)
            SoilTypes.Add(3)

            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(5)
            ReDim C.yVal(5)

            C.xVal(0) = 0
            C.xVal(1) = 5000
            C.xVal(2) = 5001
            C.xVal(3) = 12000
            C.xVal(4) = 12001
            C.xVal(5) = 40000

            C.yVal(0) = 0
            C.yVal(1) = 41.7
            C.yVal(2) = 25
            C.yVal(3) = 60
            C.yVal(4) = 60
            C.yVal(5) = 200
            CapMethods.Add(C)
        End Sub


        ''' <summary>
        ''' Chalk curves use one break at 5000, where y rises (50 to 83.33) instead of falling.
        ''' </summary>
        Public Sub SetSideFrom_LCPC_CHALK_GroupIA()
            Name = "LCPC method soft chalk"
            PileType.Add(1)
            PileType.Add(5)
            SoilTypes.Add(4)
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(3)
            ReDim C.yVal(3)

            C.xVal(0) = 0
            C.xVal(1) = 5000
            C.xVal(2) = 5001
            C.xVal(3) = 40000

            C.yVal(0) = 0
            C.yVal(1) = 50
            C.yVal(2) = 83.33
            C.yVal(3) = 666.7
            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Pile type 3 chalk: 41.67 at 5000, stepping to 62.5, then 500 at 40000.
        ''' </summary>
        Public Sub SetSideFrom_LCPC_CHALK_GroupIB()
            Name = "LCPC method chalk"
            PileType.Add(3)
            SoilTypes.Add(4)
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(3)
            ReDim C.yVal(3)

            C.xVal(0) = 0
            C.xVal(1) = 5000
            C.xVal(2) = 5001
            C.xVal(3) = 40000

            C.yVal(0) = 0
            C.yVal(1) = 41.67
            C.yVal(2) = 62.5
            C.yVal(3) = 500
            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Pile type 2, with the same values as IA.
        ''' </summary>
        Public Sub SetSideFrom_LCPC_CHALK_GroupIIA()
            Name = "LCPC method chalk"
            PileType.Add(2)
            SoilTypes.Add(4)
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(3)
            ReDim C.yVal(3)

            C.xVal(0) = 0
            C.xVal(1) = 5000
            C.xVal(2) = 5001
            C.xVal(3) = 40000

            C.yVal(0) = 0
            C.yVal(1) = 50
            C.yVal(2) = 83.33
            C.yVal(3) = 667

            CapMethods.Add(C)
        End Sub
        ''' <summary>
        ''' Pile type 2, with the same values as IB.
        ''' </summary>
        Public Sub SetSideFrom_LCPC_CHALK_GroupIIB()
            Name = "LCPC method chalk"
            PileType.Add(2)
            SoilTypes.Add(4)
            Dim C As New CPT_Equation_Parameters
            C.IsRelatedTo = New System.Collections.Generic.List(Of Integer)
            C.IsRelatedTo.Add(IsRelatedTo_qc)
            C.IsDefinedPTS = True
            C.UnitSystem = 2 'kPa to Kg/cm2
            ReDim C.xVal(3)
            ReDim C.yVal(3)

            C.xVal(0) = 0
            C.xVal(1) = 5000
            C.xVal(2) = 5001
            C.xVal(3) = 40000

            C.yVal(0) = 0
            C.yVal(1) = 41.67
            C.yVal(2) = 62.5
            C.yVal(3) = 500
            CapMethods.Add(C)
        End Sub

    End Class
    ''' <summary>
    ''' A minimum/maximum pair for fines content, held per soil type in CPT_PileMethod.FinesLimits.
    ''' </summary>
    Public Structure SoilFinesLimits
        Public MinVal As Double
        Public MaxVal As Double
    End Structure

    ''' <summary>
    ''' Describes how one capacity value is computed from a CPT reading. When IsDefinedPTS is set,
    ''' the value comes from a curve through xVal/yVal; otherwise it comes from alpha·(x − x1)^m + b
    ''' with optional limits. Values are in the unit system given by UnitSystem.
    ''' </summary>
    Public Class CPT_Equation_Parameters
        Public IsRelatedTo As New System.Collections.Generic.List(Of Integer)
        ''' <summary>
        ''' Used as a one-based index into MOD_UnitConversions.UnitConvert, so it must be at least 1
        ''' whenever it differs from the project's system. Every configurator here sets 1 or 2.
        ''' </summary>
        Public UnitSystem As Integer ' will take the same value as in our globally defined website unitsystem
        Public alpha As Double
        Public x1 As Double
        ''' <summary>
        ''' m defaults to 1 and x1 and b default to 0, so an unconfigured equation reduces to
        ''' alpha·x.
        ''' </summary>
        Public m As Double = 1
        Public b As Double
        ''' <summary>
        ''' When True, ReturnVal uses the curve and ignores alpha, b, m and the limits. xVal and
        ''' yVal must then hold matching points, with element 0 the lower end and the last element
        ''' the upper end.
        ''' </summary>
        Public IsDefinedPTS As Boolean
        Public xVal As Double()
        Public yVal As Double()

        ''' <summary>
        ''' The limits are in the equation's own units and apply only to the equation path, before
        ''' ReturnVal scales the result back.
        ''' </summary>
        Public HasMax As Boolean
        Public ValMax As Double
        Public HasMin As Boolean
        Public ValMin As Double

        ''' <summary>
        ''' Both arguments are ByRef, but neither is modified. The reading is copied into X before
        ''' any scaling.
        ''' </summary>
        Function ReturnVal(ByRef Xunconverted As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim Mult As Double = 1
            Dim X = Xunconverted
            ' The conversion runs only when the project and equation unit systems differ.
            ' Otherwise Mult stays 1 and both the input and output scaling are skipped.
            If Not MyI.UnitSystem = UnitSystem Then

                'We assume the input external value "X" is in the same unit as MyI.UnitSystem, it is therefore converted 
                'to the unit of the equations unitsystem
                ' To achieve that we divide the factor converting the unit if the same by the factor converting the equation
                Mult = MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S / MOD_UnitConversions.UnitConvert(UnitSystem - 1).S
                ' For example, with Mult 2, a reading of 10 becomes 20 in equation units before
                ' evaluation.
                X = Xunconverted * Mult
            End If


            ' Curve lookup and equation are mutually exclusive, and only one result comes back
            ' from this branch.
            If IsDefinedPTS Then
                ReturnVal = ReturnValPath(X)
            Else
                ReturnVal = ReturnValEquation(X)
            End If

            ' we now need to multiply ReturnVal by inverse of multiplier to bring it to MyI.UnitSystem
            ' A and B are in the system of the return value
            If Not Mult = 1 Then
                ' Dividing by Mult undoes the input scaling. Continuing the example: alpha 0.4
                ' gives 8, and 8 × 1/2 = 4, which equals 0.4 × 10. So a proportional equation
                ' gives the same project-unit answer in any unit system, while b, the limits and
                ' curve points stay in equation units: with b 14 the result is (8 + 14) / 2 = 11.
                ReturnVal = ReturnVal * (1 / Mult)
            End If

        End Function
        ''' <summary>
        ''' Evaluates alpha·(x − x1)^m + b, then applies the optional maximum and minimum. For
        ''' example, alpha 0.01, b 0.8 and ValMax 4.4 with x 400 give 4.8, which is cut to 4.4.
        ''' </summary>
        Public Function ReturnValEquation(ByRef x As Double) As Double
            ReturnValEquation = alpha * (x - x1) ^ m + b
            If HasMax Then
                ReturnValEquation = Math.Min(ReturnValEquation, ValMax)
            End If
            ' The minimum is applied after the maximum, so if ValMin exceeds ValMax the result is
            ' ValMin.
            If HasMin Then
                ReturnValEquation = Math.Max(ReturnValEquation, ValMin)
            End If

        End Function
        ''' <summary>
        ''' The function's own result variable is passed as the fourth argument to Find_VALatX.
        ''' End-point values are used only when that lookup returns False.
        ''' </summary>
        Public Function ReturnValPath(ByRef x As Double) As Double
            ' arrays are to contain the same amount of points
            If Not Find_VALatX(xVal, yVal, x, ReturnValPath, 0) Then
                ' only limit values are outside of series
                If x < xVal(0) Then
                    ' Readings below the first x are clamped to the first y. For LCPC tip curves
                    ' that is 0, because their first point is at qc 0.
                    ReturnValPath = yVal(0)
                ElseIf x > xVal(xVal.GetUpperBound(0)) Then
                    ReturnValPath = yVal(yVal.GetUpperBound(0))
                End If

            End If


        End Function
        ''' <summary>
        ''' Fields take their declared defaults (m = 1, an empty IsRelatedTo list) and xVal/yVal
        ''' stay Nothing until a configurator assigns them.
        ''' </summary>
        Sub New()

        End Sub

    End Class

End Module

End Namespace
