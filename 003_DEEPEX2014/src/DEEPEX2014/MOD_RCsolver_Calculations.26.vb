' Supplies Eurocode 2 fire-design values to the RCsolver class: a depth-dependent correction
' factor Kc for concrete, strength reduction ratios for concrete and reinforcing steel at a
' temperature, and the temperature at a depth in a slab heated from one face. The duration-based
' quantities come from point tables, one per fire duration in minutes, with depths written in
' millimetres and scaled into project units through MyI. EC2_FireConcreteAdjust_Kc and
' EC2_TemperatureProfileSlabCelcius share one scheme. Each caps the depth and picks the table or
' pair of tables that brackets Tmin. It reads them at that depth with Find_VALatX and, between two
' durations, passes both readings to Find_VALinBetweenX.
Imports ModMain
Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations


    Partial Public Class RCsolver

        '-------FIRE------------------
        Function EC2_FireConcreteAdjust_Kc(ByRef Tmin As Double, ByRef Hslab As Double, ByRef MyI As ProjectInformation) As Double
            '----INPUT CHECK------------------
            'EC2- year 2007- table EN 1992-1-2
            'kc: kappasi correction factor, see EC-2 Annex A4 for Tmin chosen by the user
            'isolation requirements
            'cement based materials
            'Hslab in[mm] has to be converted into the units requested by the following equation
            '-------------------------------------------
            Dim Factor As Double, h As Double
            ' h is the lesser of Hslab and this cap. The UCS branch uses the 300 mm table end in
            ' inches, while the metric branch scales 0.3 by ConvLD.
            If MyI.UnitSystem = UnitsSystem.UCS Then
                ' In US customary units the cap is 300 mm in inches, 300 × 0.0393700787 ≈ 11.811.
                ' That equals the X of the 300 mm end points of the Kc tables built under UCS.
                Factor = 300 * 0.03937007874015748
            Else
                Factor = 0.3 * MyI.ConvLD
            End If
            ' Depths below the cap pass through unchanged. Hslab is not assigned here, so the
            ' caller's value stays as it was despite ByRef. Example (UCS): a 16 in slab gives h =
            ' 11.811, and a 6 in slab gives h = 6.
            h = Math.Min(Factor, Hslab)

            '---------------------------------------------
            Dim T1 As New List(Of Dpoint)
            ' T1 holds the table for the longer bracketing duration and T0 the shorter one. T01
            ' and T20 are those two durations in minutes, and each bracket test below sets all
            ' four together.
            Dim T0 As New List(Of Dpoint)
            Dim Val As Double, T0val As Double, T1val As Double
            Dim check As Integer
            Dim T01 As Double, T20 As Double
            ' A duration of 240 minutes or more reads the 240 minute table alone, with no
            ' extrapolation toward longer fires. Likewise, 30 minutes or less reads only the 30
            ' minute table.
            If Tmin >= 240 Then
                T1 = EC2_FireConcreteAdjust_Kc_T240(MyI) : check = 0
                ' The Boolean result of Find_VALatX decides the outcome: the value it leaves in
                ' Val is returned only when the lookup succeeds.
                If Find_VALatX(T1, h, Val, check) Then Return Val
                ' When the 240 min lookup fails, the result falls back to 0, as in the 30 min
                ' branch.
                Return 0
            ElseIf Tmin <= 30 Then
                T1 = EC2_FireConcreteAdjust_Kc_T30(MyI) : check = 0
                If Find_VALatX(T1, h, Val, check) Then Return Val
                Return 0
            Else
                ' Every Tmin strictly between 30 and 240 matches exactly one of the five bracket
                ' tests. A duration equal to a table value falls in the bracket above it, with
                ' that table as T0. For example, 90 gives T01 = 120 and T20 = 90, and 150 gives
                ' T01 = 180 and T20 = 120.
                If Tmin < 240 And Tmin >= 180 Then
                    T01 = 240 : T20 = 180
                    T1 = EC2_FireConcreteAdjust_Kc_T240(MyI)
                    T0 = EC2_FireConcreteAdjust_Kc_T180(MyI)
                End If
                If Tmin < 180 And Tmin >= 120 Then
                    T01 = 180 : T20 = 120
                    T1 = EC2_FireConcreteAdjust_Kc_T180(MyI)
                    T0 = EC2_FireConcreteAdjust_Kc_T120(MyI)
                End If
                If Tmin < 120 And Tmin >= 90 Then
                    T01 = 120 : T20 = 90
                    T1 = EC2_FireConcreteAdjust_Kc_T120(MyI)
                    T0 = EC2_FireConcreteAdjust_Kc_T90(MyI)
                End If
                If Tmin < 90 And Tmin >= 60 Then
                    T01 = 90 : T20 = 60
                    T1 = EC2_FireConcreteAdjust_Kc_T90(MyI)
                    T0 = EC2_FireConcreteAdjust_Kc_T60(MyI)
                End If
                If Tmin < 60 And Tmin >= 30 Then
                    T01 = 60 : T20 = 30
                    T1 = EC2_FireConcreteAdjust_Kc_T60(MyI)
                    T0 = EC2_FireConcreteAdjust_Kc_T30(MyI)
                End If
                ' check is reset to 0 before each lookup so that both calls start from the same
                ' value.
                check = 0
                ' Both tables are read at the same capped depth h, so the two readings compare
                ' like with like.
                Find_VALatX(T1, h, T1val, check)
                check = 0
                Find_VALatX(T0, h, T0val, check)
                ' Find_VALinBetweenX receives Tmin, then the longer duration with its reading,
                ' then the shorter duration with its reading. Its result is the returned factor.
                Val = Find_VALinBetweenX(Tmin, T01, T1val, T20, T0val)
                Return Val
            End If
        End Function

        ''' <summary>
        ''' Kc against depth for a 240 minute fire. Points run in increasing depth from about 48 mm
        ''' to 300 mm, with the factor rising from about 0.03 to 1.
        ''' </summary>
        Function EC2_FireConcreteAdjust_Kc_T240(ByRef MyI As ProjectInformation) As List(Of Dpoint)
            'concrete
            Dim T1 As New List(Of Dpoint)
            ' myConv turns the millimetre X values into project units. In UCS it is the mm-to-inch
            ' factor 1/25.4 ≈ 0.0393701, so 300 mm becomes 11.811. Otherwise it is 0.01 multiplied
            ' by ConvDX.
            Dim myConv As Double = 0.01
            If MyI.UnitSystem = UnitsSystem.UCS Then
                myConv = 0.03937007874015748
            Else

                ' The metric scale starts from 0.01, so a depth written as 300 becomes 3 × ConvDX.
                myConv = myConv * MyI.ConvDX
            End If

            ' At this first depth, 48.39 mm, the 240 minute factor is only about 0.029. The 30
            ' minute table gives about 0.874 at the same depth.
            T1.Add(New Dpoint() With {.X = 48.38709677419353 * myConv, .Y = 0.029438822447102275})
            T1.Add(New Dpoint() With {.X = 58.064516129032235 * myConv, .Y = 0.09383624655013789})
            T1.Add(New Dpoint() With {.X = 69.95967741935482 * myConv, .Y = 0.19411223551057966})
            T1.Add(New Dpoint() With {.X = 80.84677419354836 * myConv, .Y = 0.29254829806807736})
            ' Between about 100 mm and 130 mm the factor climbs fastest here, from 0.49 to 0.80.
            T1.Add(New Dpoint() With {.X = 99.79838709677415 * myConv, .Y = 0.4903403863845447})
            T1.Add(New Dpoint() With {.X = 119.758064516129 * myConv, .Y = 0.6908923643054279})
            T1.Add(New Dpoint() With {.X = 130.44354838709677 * myConv, .Y = 0.7957681692732291})
            T1.Add(New Dpoint() With {.X = 137.09677419354836 * myConv, .Y = 0.8371665133394666})
            T1.Add(New Dpoint() With {.X = 147.9838709677419 * myConv, .Y = 0.8831646734130636})
            T1.Add(New Dpoint() With {.X = 165.92741935483866 * myConv, .Y = 0.9264029438822448})
            T1.Add(New Dpoint() With {.X = 186.89516129032256 * myConv, .Y = 0.9632014719411224})
            ' The factor reaches 1 at 214.3 mm. The 300 mm point keeps it there for greater
            ' depths, as in the shorter durations.
            T1.Add(New Dpoint() With {.X = 214.3145161290322 * myConv, .Y = 1})
            T1.Add(New Dpoint() With {.X = 300 * myConv, .Y = 1})

            ' Each call builds and returns a new list, so a caller may change it without affecting
            ' later calls.
            Return T1
        End Function

        ''' <summary>
        ''' Kc against depth for a 180 minute fire. At matching depths its values lie between those
        ''' of the 240 and 120 minute tables, for example about 0.134 at 48.8 mm. It reaches 1 only
        ''' at its last point.
        ''' </summary>
        Function EC2_FireConcreteAdjust_Kc_T180(ByRef MyI As ProjectInformation) As List(Of Dpoint)
            'concrete
            Dim T1 As New List(Of Dpoint)
            Dim myConv As Double = 0.01
            If MyI.UnitSystem = UnitsSystem.UCS Then
                myConv = 0.03937007874015748
            Else

                myConv = myConv * MyI.ConvDX
            End If

            T1.Add(New Dpoint() With {.X = 48.79032258064516 * myConv, .Y = 0.13431462741490363})
            T1.Add(New Dpoint() With {.X = 68.14516129032256 * myConv, .Y = 0.32750689972401104})
            T1.Add(New Dpoint() With {.X = 83.66935483870967 * myConv, .Y = 0.4903403863845447})
            T1.Add(New Dpoint() With {.X = 94.5564516129032 * myConv, .Y = 0.5952161913523459})
            T1.Add(New Dpoint() With {.X = 110.2822580645161 * myConv, .Y = 0.7626494940202392})
            T1.Add(New Dpoint() With {.X = 116.53225806451613 * myConv, .Y = 0.796688132474701})
            T1.Add(New Dpoint() With {.X = 123.79032258064512 * myConv, .Y = 0.8537258509659614})
            T1.Add(New Dpoint() With {.X = 130.84677419354836 * myConv, .Y = 0.8886844526218951})
            T1.Add(New Dpoint() With {.X = 141.73387096774192 * myConv, .Y = 0.9273229070837167})
            T1.Add(New Dpoint() With {.X = 149.19354838709674 * myConv, .Y = 0.9448022079116836})
            T1.Add(New Dpoint() With {.X = 158.26612903225802 * myConv, .Y = 0.9650413983440662})
            T1.Add(New Dpoint() With {.X = 184.07258064516122 * myConv, .Y = 0.9972401103955842})
            T1.Add(New Dpoint() With {.X = 299.99999999999994 * myConv, .Y = 1})
            Return T1
        End Function

        ''' <summary>
        ''' Kc against depth for a 120 minute fire. It rises from about 0.298 at 48.2 mm to 0.998 at
        ''' 156.5 mm, then reaches 1 at its last point near 300 mm.
        ''' </summary>
        Function EC2_FireConcreteAdjust_Kc_T120(ByRef MyI As ProjectInformation) As List(Of Dpoint)
            'concrete
            Dim T1 As New List(Of Dpoint)
            Dim myConv As Double = 0.01
            If MyI.UnitSystem = UnitsSystem.UCS Then
                myConv = 0.03937007874015748
            Else

                myConv = myConv * MyI.ConvDX
            End If

            T1.Add(New Dpoint() With {.X = 48.18548387096772 * myConv, .Y = 0.298068077276909})
            T1.Add(New Dpoint() With {.X = 53.02419354838708 * myConv, .Y = 0.34130634774609026})
            T1.Add(New Dpoint() With {.X = 57.86290322580644 * myConv, .Y = 0.39466421343146274})
            T1.Add(New Dpoint() With {.X = 66.3306451612903 * myConv, .Y = 0.49310027598896056})
            T1.Add(New Dpoint() With {.X = 74.79838709677418 * myConv, .Y = 0.594296228150874})
            T1.Add(New Dpoint() With {.X = 84.4758064516129 * myConv, .Y = 0.6908923643054279})
            T1.Add(New Dpoint() With {.X = 94.75806451612902 * myConv, .Y = 0.7957681692732291})
            T1.Add(New Dpoint() With {.X = 113.3064516129032 * myConv, .Y = 0.9061637534498621})
            T1.Add(New Dpoint() With {.X = 128.22580645161287 * myConv, .Y = 0.953081876724931})
            T1.Add(New Dpoint() With {.X = 141.73387096774192 * myConv, .Y = 0.9806807727690893})
            T1.Add(New Dpoint() With {.X = 156.45161290322577 * myConv, .Y = 0.9981600735970562})
            T1.Add(New Dpoint() With {.X = 299.79838709677415 * myConv, .Y = 1})
            Return T1
        End Function

        ''' <summary>
        ''' Kc against depth for a 90 minute fire. It rises from about 0.421 at 48.4 mm to 0.997 at
        ''' 137.3 mm, with 1 at 300 mm.
        ''' </summary>
        Function EC2_FireConcreteAdjust_Kc_T90(ByRef MyI As ProjectInformation) As List(Of Dpoint)
            'concrete
            Dim T1 As New List(Of Dpoint)
            Dim myConv As Double = 0.01
            If MyI.UnitSystem = UnitsSystem.UCS Then
                myConv = 0.03937007874015748
            Else

                myConv = myConv * MyI.ConvDX
            End If

            T1.Add(New Dpoint() With {.X = 48.38709677419353 * myConv, .Y = 0.42134314627414915})
            T1.Add(New Dpoint() With {.X = 62.49999999999998 * myConv, .Y = 0.5970561177552899})
            T1.Add(New Dpoint() With {.X = 70.96774193548384 * myConv, .Y = 0.6954921803127876})
            T1.Add(New Dpoint() With {.X = 80.84677419354836 * myConv, .Y = 0.7976080956761731})
            T1.Add(New Dpoint() With {.X = 86.29032258064515 * myConv, .Y = 0.8463661453541859})
            T1.Add(New Dpoint() With {.X = 92.74193548387098 * myConv, .Y = 0.8896044158233671})
            T1.Add(New Dpoint() With {.X = 109.67741935483866 * myConv, .Y = 0.9484820607175714})
            T1.Add(New Dpoint() With {.X = 122.17741935483869 * myConv, .Y = 0.9797608095676174})
            T1.Add(New Dpoint() With {.X = 137.29838709677418 * myConv, .Y = 0.9972401103955842})
            T1.Add(New Dpoint() With {.X = 300 * myConv, .Y = 1})
            Return T1
        End Function

        ''' <summary>
        ''' Kc against depth for a 60 minute fire. It reaches 1 at 115.5 mm, and the 300 mm point
        ''' holds it at 1 for deeper slabs.
        ''' </summary>
        Function EC2_FireConcreteAdjust_Kc_T60(ByRef MyI As ProjectInformation) As List(Of Dpoint)
            'concrete
            Dim T1 As New List(Of Dpoint)
            Dim myConv As Double = 0.01
            If MyI.UnitSystem = UnitsSystem.UCS Then
                myConv = 0.03937007874015748
            Else

                myConv = myConv * MyI.ConvDX
            End If

            T1.Add(New Dpoint() With {.X = 48.58870967741934 * myConv, .Y = 0.6384544618215272})
            T1.Add(New Dpoint() With {.X = 66.73387096774192 * myConv, .Y = 0.7985280588776449})
            T1.Add(New Dpoint() With {.X = 75.8064516129032 * myConv, .Y = 0.8721251149954002})
            T1.Add(New Dpoint() With {.X = 81.65322580645159 * myConv, .Y = 0.908003679852806})
            T1.Add(New Dpoint() With {.X = 89.31451612903226 * myConv, .Y = 0.9457221711131555})
            T1.Add(New Dpoint() With {.X = 93.75 * myConv, .Y = 0.9586016559337627})
            T1.Add(New Dpoint() With {.X = 105.04032258064515 * myConv, .Y = 0.9935602575896965})
            T1.Add(New Dpoint() With {.X = 115.52419354838707 * myConv, .Y = 1})
            T1.Add(New Dpoint() With {.X = 300 * myConv, .Y = 1})
            Return T1
        End Function

        ''' <summary>
        ''' Kc against depth for a 30 minute fire. It starts at about 0.874 and reaches 1 at 87.7
        ''' mm. This table is also read alone when Tmin ≤ 30.
        ''' </summary>
        Function EC2_FireConcreteAdjust_Kc_T30(ByRef MyI As ProjectInformation) As List(Of Dpoint)
            'concrete
            Dim T1 As New List(Of Dpoint)
            Dim myConv As Double = 0.01
            If MyI.UnitSystem = UnitsSystem.UCS Then
                myConv = 0.03937007874015748
            Else

                myConv = myConv * MyI.ConvDX
            End If
            T1.Add(New Dpoint() With {.X = 48.38709677419353 * myConv, .Y = 0.8739650413983442})
            T1.Add(New Dpoint() With {.X = 59.072580645161274 * myConv, .Y = 0.9254829806807728})
            T1.Add(New Dpoint() With {.X = 68.74999999999997 * myConv, .Y = 0.9586016559337627})
            T1.Add(New Dpoint() With {.X = 81.04838709677418 * myConv, .Y = 0.9944802207911684})
            T1.Add(New Dpoint() With {.X = 87.7016129032258 * myConv, .Y = 1})
            T1.Add(New Dpoint() With {.X = 300 * myConv, .Y = 1})
            Return T1
        End Function


        ''' <summary>
        ''' Reduction ratio for normal concrete strength at Tcelcius in °C. No return type is
        ''' declared, so the result is an Object: a boxed Integer from the early returns or a boxed
        ''' Double from the lookup.
        ''' </summary>
        Function EC2_FireConcrete_FckNormalConcrete(ByRef Tcelcius As Double, ByRef MyI As ProjectInformation)
            'ref EN 1992-1-2:2004           ''Kc' See EN1992-1-2:2004 clause 4.2.4.2
            'it gives the reducing factor for stress of normal concrete at high temperature
            If Tcelcius <= 100 Then Return 1
            ' The early returns match the table's end points, 1 at 100 °C and 0 at 1200 °C. Only
            ' temperatures strictly between them reach the lookup, and that range lies inside the
            ' table.
            If Tcelcius >= 1200 Then Return 0
            ' This table is in °C and needs no unit scaling, unlike the depth tables. The ratio
            ' falls from 1 to 0, for example 0.75 at 400 °C and 0.15 at 800 °C.
            Dim D1 As New List(Of Dpoint), Val As Double
            D1.Add(New Dpoint() With {.X = 100, .Y = 1})
            D1.Add(New Dpoint() With {.X = 200, .Y = 0.95})
            D1.Add(New Dpoint() With {.X = 400, .Y = 0.75})
            D1.Add(New Dpoint() With {.X = 800, .Y = 0.15})
            D1.Add(New Dpoint() With {.X = 900, .Y = 0.075})
            D1.Add(New Dpoint() With {.X = 1100, .Y = 0.025})
            D1.Add(New Dpoint() With {.X = 1200, .Y = 0})
            ' Here the check argument is the literal 0 and the Boolean result is not tested. The
            ' function returns whatever Find_VALatX leaves in Val.
            Find_VALatX(D1, Tcelcius, Val, 0)

            Return Val
        End Function
        ''' <summary>
        ''' Reduction ratio for reinforcing steel strength at Tcelcius in °C, computed from
        ''' straight-line segments instead of a table. Steel keeps full strength up to 350 °C and
        ''' has none from 1200 °C. MyI is not needed, since no unit conversion applies.
        ''' </summary>
        Function EC2_SteelStrengthAtTemperatureRatio(ByRef Tcelcius As Double) As Double
            'ref EN 1992-1-2:2004
            'it gives the reducing factor for stress of normal steel bars at high temperature
            If Tcelcius <= 350 Then Return 1
            If Tcelcius >= 1200 Then Return 0
            ' The first segment falls linearly from 1 at 350 °C to 0.6 at 500 °C. Example: 450 °C
            ' gives 1 − 0.4 × 100/150 ≈ 0.733.
            If Tcelcius > 350 And Tcelcius <= 500 Then
                Return 1 - 0.4 * (Tcelcius - 350) / (500 - 350)
            End If

            ' The second segment covers temperatures strictly above 500 and below 700 °C. It
            ' starts from 0.61 and falls by 0.5 over 200 degrees, so 600 °C gives 0.61 − 0.5 ×
            ' 100/200 = 0.36.
            If Tcelcius > 500 And Tcelcius < 700 Then
                Return 0.61 - 0.5 * (Tcelcius - 500) / (700 - 500)
            End If
            ' The remaining range, from 700 °C up to 1200 °C, falls linearly from 0.1 to 0.
            ' Example: 950 °C gives 0.1 − 0.1 × 250/500 = 0.05.
            Return 0.1 - 0.1 * (Tcelcius - 700) / (1200 - 700)
        End Function
        ''' <summary>
        ''' Temperature in °C at depth xDX from the heated face of a slab exposed for Tmin minutes.
        ''' It is found the same way as Kc: cap the depth, choose one or two duration profiles, read
        ''' them at the depth and combine across durations.
        ''' </summary>
        Function EC2_TemperatureProfileSlabCelcius(ByRef Tmin As Double, ByRef xDX As Double, ByRef MyI As ProjectInformation) As Double
            '----INPUT CHECK------------------
            'function to calculate temperature in a partially heating slab
            'EC2- year 2007- table EN 1992-1-2
            'xDX in [mm]
            'interpolatin needed
            Dim x As Double = xDX '[mm]
            ' Depths are capped at 100 mm in project units. Under UCS that is 3.937 in, the X of
            ' the last point of the profile tables (100 × 0.0393701), so deeper points read the
            ' 100 mm entry. Otherwise the cap is 0.1 × ConvLD.
            Dim xLimit As Double
            If MyI.UnitSystem = UnitsSystem.UCS Then
                xLimit = 3.937007874015748
            Else
                xLimit = 0.1 * MyI.ConvLD
            End If
            ' xDX is copied into x before capping, so the caller's variable is not changed even
            ' though it is passed ByRef.
            x = Math.Min(x, xLimit)

            ' At 240 minutes or more the 240 minute profile is used alone. A failed lookup returns
            ' 100 instead of a table value.
            If Tmin >= 240 Then
                Dim R240 As List(Of Dpoint), check As Integer, Val As Double
                R240 = EC2_TemperatureProfileSlab_R240(MyI)
                check = 0
                If Find_VALatX(R240, x, Val, check) Then
                    Return Val
                Else
                    Return 100
                End If
            ElseIf Tmin <= 30 Then
                ' At 30 minutes or less the 30 minute profile is used alone, and a failed lookup
                ' returns 0.
                Dim R30 As List(Of Dpoint), check As Integer, Val As Double
                R30 = EC2_TemperatureProfileSlab_R30(MyI)
                check = 0
                If Find_VALatX(R30, x, Val, check) Then
                    Return Val
                Else
                    Return 0
                End If
            Else
                Dim R1 As New List(Of Dpoint)
                Dim R0 As New List(Of Dpoint)
                ' T0val and T1val hold temperatures in °C here, not factors as in the Kc function.
                Dim T0val, T1val As Double, check As Integer
                Dim T01, T20 As Double
                ' The bracketing follows EC2_FireConcreteAdjust_Kc: R1 is the profile for the
                ' longer duration and R0 for the shorter. An exact table duration such as 120
                ' falls in the 180/120 bracket, with its own profile as R0.
                If Tmin < 240 And Tmin >= 180 Then
                    T01 = 240 : T20 = 180
                    R1 = EC2_TemperatureProfileSlab_R240(MyI)
                    R0 = EC2_TemperatureProfileSlab_R180(MyI)
                End If

                If Tmin < 180 And Tmin >= 120 Then
                    T01 = 180 : T20 = 120
                    R1 = EC2_TemperatureProfileSlab_R180(MyI)
                    R0 = EC2_TemperatureProfileSlab_R120(MyI)
                End If
                If Tmin < 120 And Tmin >= 90 Then
                    T01 = 120 : T20 = 90
                    R1 = EC2_TemperatureProfileSlab_R120(MyI)
                    R0 = EC2_TemperatureProfileSlab_R90(MyI)
                End If
                If Tmin < 90 And Tmin >= 60 Then
                    T01 = 90 : T20 = 60
                    R1 = EC2_TemperatureProfileSlab_R90(MyI)
                    R0 = EC2_TemperatureProfileSlab_R60(MyI)
                End If
                If Tmin < 60 And Tmin >= 30 Then
                    T01 = 60 : T20 = 30
                    R1 = EC2_TemperatureProfileSlab_R60(MyI)
                    R0 = EC2_TemperatureProfileSlab_R30(MyI)
                End If
                check = 0
                Find_VALatX(R1, x, T1val, check)
                check = 0
                Find_VALatX(R0, x, T0val, check)
                ' The two temperatures read at x go to Find_VALinBetweenX with Tmin and the
                ' bracket durations, longer first. Its result is returned directly.
                Return Find_VALinBetweenX(Tmin, T01, T1val, T20, T0val)
            End If
            ''-----------------------------------------------
        End Function

        ''' <summary>
        ''' Temperature profile for a 240 minute fire. It has 50 points, from the exposed face (X =
        ''' 0, about 1129 °C) to 100 mm (about 298 °C), and the temperature falls at every step in
        ''' depth.
        ''' </summary>
        Function EC2_TemperatureProfileSlab_R240(ByRef MyI As ProjectInformation) As List(Of Dpoint)
            Dim R240 As New List(Of Dpoint)
            'values are related to explore file! see mkt
            Dim myConv As Double = 0.01
            ' Depths are written in mm and scaled as in the Kc tables: 1/25.4 for UCS and 0.01 ×
            ' ConvDX otherwise. Temperatures stay in °C.
            If MyI.UnitSystem = UnitsSystem.UCS Then
                myConv = 0.03937007874015748
            Else

                myConv = myConv * MyI.ConvDX
            End If
            ' X = 0 needs no scaling, so the surface point is the same in every unit system.
            R240.Add(New Dpoint() With {.X = 0, .Y = 1129.251})
            R240.Add(New Dpoint() With {.X = 2.394 * myConv, .Y = 1101.754})
            R240.Add(New Dpoint() With {.X = 4.319 * myConv, .Y = 1071.793})
            R240.Add(New Dpoint() With {.X = 5.987 * myConv, .Y = 1047.38})
            R240.Add(New Dpoint() With {.X = 7.447 * myConv, .Y = 1025.722})
            R240.Add(New Dpoint() With {.X = 8.798 * myConv, .Y = 1006.304})
            R240.Add(New Dpoint() With {.X = 9.734 * myConv, .Y = 993.67})
            R240.Add(New Dpoint() With {.X = 11.549 * myConv, .Y = 969.718})
            R240.Add(New Dpoint() With {.X = 13.077 * myConv, .Y = 949.855})
            R240.Add(New Dpoint() With {.X = 14.745 * myConv, .Y = 928.572})
            R240.Add(New Dpoint() With {.X = 16.518 * myConv, .Y = 905.692})
            R240.Add(New Dpoint() With {.X = 18.162 * myConv, .Y = 883.738})
            R240.Add(New Dpoint() With {.X = 19.854 * myConv, .Y = 863.805})
            R240.Add(New Dpoint() With {.X = 21.731 * myConv, .Y = 841.993})
            R240.Add(New Dpoint() With {.X = 23.754 * myConv, .Y = 820.182})
            R240.Add(New Dpoint() With {.X = 25.573 * myConv, .Y = 800.219})
            R240.Add(New Dpoint() With {.X = 27.502 * myConv, .Y = 778.706})
            R240.Add(New Dpoint() With {.X = 29.013 * myConv, .Y = 762.114})
            R240.Add(New Dpoint() With {.X = 31.235 * myConv, .Y = 739.461})
            R240.Add(New Dpoint() With {.X = 33.56 * myConv, .Y = 718.581})
            R240.Add(New Dpoint() With {.X = 35.702 * myConv, .Y = 697.487})
            R240.Add(New Dpoint() With {.X = 37.879 * myConv, .Y = 678.034})
            R240.Add(New Dpoint() With {.X = 39.907 * myConv, .Y = 657.82})
            R240.Add(New Dpoint() With {.X = 41.927 * myConv, .Y = 639.5})
            R240.Add(New Dpoint() With {.X = 43.642 * myConv, .Y = 624.902})
            R240.Add(New Dpoint() With {.X = 45.92 * myConv, .Y = 605.828})
            R240.Add(New Dpoint() With {.X = 48.111 * myConv, .Y = 588.454})
            R240.Add(New Dpoint() With {.X = 50.375 * myConv, .Y = 568.409})
            R240.Add(New Dpoint() With {.X = 52.688 * myConv, .Y = 551.006})
            R240.Add(New Dpoint() With {.X = 54.887 * myConv, .Y = 536.329})
            R240.Add(New Dpoint() With {.X = 57.18 * myConv, .Y = 520.305})
            R240.Add(New Dpoint() With {.X = 59.594 * myConv, .Y = 503.081})
            R240.Add(New Dpoint() With {.X = 61.747 * myConv, .Y = 489.055})
            R240.Add(New Dpoint() With {.X = 64.218 * myConv, .Y = 471.741})
            R240.Add(New Dpoint() With {.X = 66.356 * myConv, .Y = 458.026})
            R240.Add(New Dpoint() With {.X = 68.649 * myConv, .Y = 442.912})
            R240.Add(New Dpoint() With {.X = 70.943 * myConv, .Y = 428.799})
            R240.Add(New Dpoint() With {.X = 73.237 * myConv, .Y = 416.872})
            R240.Add(New Dpoint() With {.X = 75.771 * myConv, .Y = 403.579})
            R240.Add(New Dpoint() With {.X = 77.584 * myConv, .Y = 393.29})
            R240.Add(New Dpoint() With {.X = 80.272 * myConv, .Y = 380.22})
            R240.Add(New Dpoint() With {.X = 82.412 * myConv, .Y = 368.069})
            R240.Add(New Dpoint() With {.X = 84.706 * myConv, .Y = 357.781})
            R240.Add(New Dpoint() With {.X = 87 * myConv, .Y = 347.674})
            R240.Add(New Dpoint() With {.X = 89.294 * myConv, .Y = 337.659})
            R240.Add(New Dpoint() With {.X = 91.587 * myConv, .Y = 328.645})
            R240.Add(New Dpoint() With {.X = 93.881 * myConv, .Y = 319.587})
            R240.Add(New Dpoint() With {.X = 96.175 * myConv, .Y = 310.968})
            R240.Add(New Dpoint() With {.X = 98.228 * myConv, .Y = 304.032})
            ' The last depth, 100 mm, is the point that the depth cap in
            ' EC2_TemperatureProfileSlabCelcius reaches under UCS (3.937 in).
            R240.Add(New Dpoint() With {.X = 100 * myConv, .Y = 297.778})

            Return R240
        End Function

        ''' <summary>
        ''' Temperature profile for a 180 minute fire. It has 52 points, from about 1078 °C at the
        ''' surface to about 227 °C at 100 mm. It is cooler than the 240 minute profile at the same
        ''' depth: near 50 mm it gives about 487 °C against 568 °C.
        ''' </summary>
        Function EC2_TemperatureProfileSlab_R180(ByRef MyI As ProjectInformation) As List(Of Dpoint)
            Dim R1 As New List(Of Dpoint)
            'values are related to explore file! see mkt
            Dim myConv As Double = 0.01
            If MyI.UnitSystem = UnitsSystem.UCS Then
                myConv = 0.03937007874015748
            Else

                myConv = myConv * MyI.ConvDX
            End If
            R1.Add(New Dpoint() With {.X = 0, .Y = 1077.993})
            R1.Add(New Dpoint() With {.X = 1.832 * myConv, .Y = 1056.913})
            R1.Add(New Dpoint() With {.X = 3.299 * myConv, .Y = 1032.63})
            R1.Add(New Dpoint() With {.X = 4.956 * myConv, .Y = 1008.007})
            R1.Add(New Dpoint() With {.X = 6.139 * myConv, .Y = 989.759})
            R1.Add(New Dpoint() With {.X = 7.541 * myConv, .Y = 965.936})
            R1.Add(New Dpoint() With {.X = 9.067 * myConv, .Y = 945.531})
            R1.Add(New Dpoint() With {.X = 10.578 * myConv, .Y = 922.766})
            R1.Add(New Dpoint() With {.X = 11.99 * myConv, .Y = 904.361})
            R1.Add(New Dpoint() With {.X = 13.482 * myConv, .Y = 882.959})
            R1.Add(New Dpoint() With {.X = 15.161 * myConv, .Y = 858.11})
            R1.Add(New Dpoint() With {.X = 17.018 * myConv, .Y = 833.478})
            R1.Add(New Dpoint() With {.X = 18.768 * myConv, .Y = 809.457})
            R1.Add(New Dpoint() With {.X = 20.294 * myConv, .Y = 791.34})
            R1.Add(New Dpoint() With {.X = 22.071 * myConv, .Y = 769.923})
            R1.Add(New Dpoint() With {.X = 24.22 * myConv, .Y = 744.173})
            R1.Add(New Dpoint() With {.X = 26.19 * myConv, .Y = 722.168})
            R1.Add(New Dpoint() With {.X = 27.95 * myConv, .Y = 704.469})
            R1.Add(New Dpoint() With {.X = 29.663 * myConv, .Y = 681.698})
            R1.Add(New Dpoint() With {.X = 31.783 * myConv, .Y = 661.43})
            R1.Add(New Dpoint() With {.X = 33.957 * myConv, .Y = 638.703})
            R1.Add(New Dpoint() With {.X = 35.916 * myConv, .Y = 619.592})
            R1.Add(New Dpoint() With {.X = 38.33 * myConv, .Y = 594.294})
            R1.Add(New Dpoint() With {.X = 40.081 * myConv, .Y = 579.246})
            R1.Add(New Dpoint() With {.X = 41.965 * myConv, .Y = 562.392})
            R1.Add(New Dpoint() With {.X = 43.277 * myConv, .Y = 551.746})
            R1.Add(New Dpoint() With {.X = 45.021 * myConv, .Y = 535.712})
            R1.Add(New Dpoint() With {.X = 46.893 * myConv, .Y = 520.067})
            R1.Add(New Dpoint() With {.X = 48.782 * myConv, .Y = 505.038})
            R1.Add(New Dpoint() With {.X = 50.981 * myConv, .Y = 487.208})
            R1.Add(New Dpoint() With {.X = 53.138 * myConv, .Y = 469.36})
            R1.Add(New Dpoint() With {.X = 56.142 * myConv, .Y = 445.121})
            R1.Add(New Dpoint() With {.X = 59.003 * myConv, .Y = 429.552})
            R1.Add(New Dpoint() With {.X = 61.473 * myConv, .Y = 414.049})
            R1.Add(New Dpoint() With {.X = 63.991 * myConv, .Y = 398.605})
            R1.Add(New Dpoint() With {.X = 65.521 * myConv, .Y = 388.772})
            R1.Add(New Dpoint() With {.X = 67.248 * myConv, .Y = 379.432})
            R1.Add(New Dpoint() With {.X = 69.136 * myConv, .Y = 366.637})
            R1.Add(New Dpoint() With {.X = 71.03 * myConv, .Y = 355.915})
            R1.Add(New Dpoint() With {.X = 72.493 * myConv, .Y = 348.113})
            R1.Add(New Dpoint() With {.X = 74.784 * myConv, .Y = 335.766})
            R1.Add(New Dpoint() With {.X = 76.99 * myConv, .Y = 323.836})
            R1.Add(New Dpoint() With {.X = 80.188 * myConv, .Y = 306.175})
            R1.Add(New Dpoint() With {.X = 83.232 * myConv, .Y = 293.08})
            R1.Add(New Dpoint() With {.X = 85.627 * myConv, .Y = 283.49})
            R1.Add(New Dpoint() With {.X = 88.129 * myConv, .Y = 272.723})
            R1.Add(New Dpoint() With {.X = 90.414 * myConv, .Y = 264.515})
            R1.Add(New Dpoint() With {.X = 92.446 * myConv, .Y = 257.263})
            R1.Add(New Dpoint() With {.X = 93.897 * myConv, .Y = 250.631})
            R1.Add(New Dpoint() With {.X = 96.256 * myConv, .Y = 240.452})
            R1.Add(New Dpoint() With {.X = 98.631 * myConv, .Y = 231.822})
            ' It ends at 100 mm like R240, so both profiles of the 240/180 bracket cover the same
            ' capped depth range.
            R1.Add(New Dpoint() With {.X = 100 * myConv, .Y = 226.885})

            Return R1
        End Function

    End Class
End Module
End Namespace
