' Checks one soil record against a table of standard warning templates and appends a warning to W
' for each check that fires. Each check reads one soil property and picks a fixed slot in STW. It
' asks that template's CompareToValue whether the value triggers it, and if so calls
' AddFromStandardWarning to add it to W, tagged with DS_Index, SoilIndex and a soil-name suffix.
' Which checks run depends on SoilType and on the UseClassic and UseSprings flags. With
' UseSprings, the stored earth pressure coefficients are also compared with Rankine values
' recomputed from the friction angles.
Imports DEEPEX2014

Namespace DEEPEX2014
Partial Public Module MOD_Warnings


    ''' <summary>
    ''' STW is only read by index here, so it must hold a template at every slot used, from 26 up to
    ''' 77. W is the output list. Several checks edit the warning right after adding it, through
    ''' W(W.Count - 1), so they rely on AddFromStandardWarning putting the new entry at the end of
    ''' W.
    ''' </summary>
    Public Sub Warnings_Soil(ByRef S As MODsoils.Soil, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef UseClassic As Boolean, ByRef UseSprings As Boolean, ByRef DS_Index As Integer, ByRef SoilIndex As Integer)


        Dim w_index As Integer = -1
        Dim std_index As Integer = -1
        ' Suffix passed both as the description text and as the last argument of each added
        ' warning. For a soil named Sand1 it reads " (Soil: Sand1)".
        Dim dp As String = " (Soil: " & S.Name & ")"


        w_index = W.Count - 1

        Dim des As String
        Dim trig As Boolean
        Dim value As Double

        ' Every SoilType other than 1 takes this branch, including 5, which skips only the
        ' cohesion check below. Type 1 takes the Else branch.
        If S.SoilType <> 1 Then

            'Warning #1 Soil own weight installation factor out of range 0.5-1.0
            value = S.FR
            std_index = 26
            ' Each template is passed to its own CompareToValue. A True result is the only thing
            ' that makes a warning get copied into W in these checks.
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If

            'Warning #2 Soil buoyant weight retained percentage factor out of range 1-0
            value = S.FR
            ' The same FR value is tested against a second template (slot 27), so one friction
            ' value can raise two separate warnings.
            std_index = 27
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If

            ' Type 5 skips the cohesion check here. Its own unit-weight checks run in the SoilType
            ' = 5 block further down.
            If S.SoilType <> 5 Then ' Fluid is treated separately.

                'Warning #3 Soil total cohesion value is negative.
                value = S.c
                std_index = 31
                trig = STW(std_index).CompareToValue(STW(std_index), value)
                If trig = True Then
                    STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
                End If
            End If

        Else
            'Warning #4, Soil friction angle in degrees retained percentage factor out of range 1-0
            value = S.FR
            ' For type 1, FR goes through templates 28 and 29 instead of 26 and 27.
            std_index = 28
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If
            'Warning #5, Soil cohesion retained percentage factor out of range 1-0
            value = S.FR
            std_index = 29
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If

            ' The MinSh check runs only when UseClassic is set. Without that flag, MinSh is never
            ' looked at.
            If UseClassic = True Then
                'Warning #6, Soil minimum strain allowed to develop failure wedge is negative.
                value = S.MinSh
                std_index = 51
                trig = STW(std_index).CompareToValue(STW(std_index), value)
                If trig = True Then
                    STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
                End If

            End If

            If UseSprings = True Then
                'Warning #7, Soil friction angle, components out of range 1-0
                value = S.FRcv
                ' With springs, both FRcv and FRpeak are run through templates 28 and 29. This
                ' gives up to four warnings from these two angles, each tagged with the same soil
                ' suffix.
                std_index = 28
                trig = STW(std_index).CompareToValue(STW(std_index), value)
                If trig = True Then
                    STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
                End If
                value = S.FRcv
                std_index = 29
                trig = STW(std_index).CompareToValue(STW(std_index), value)
                If trig = True Then
                    STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
                End If
                value = S.FRpeak
                std_index = 28
                trig = STW(std_index).CompareToValue(STW(std_index), value)
                If trig = True Then
                    STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
                End If
                value = S.FRpeak
                std_index = 29
                trig = STW(std_index).CompareToValue(STW(std_index), value)
                If trig = True Then
                    STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
                End If

                'Warning #8, Soil friction angle, inconsistent parameters
                If S.FRcv < S.FRpeak Then
                    ' This check does not go through CompareToValue. It fires whenever FRcv is
                    ' strictly less than FRpeak, and the warning's description lists both angles.
                    ' For FRpeak 32 and FRcv 30, des ends with ", FRpeak= 32 deg., FRcv = 30
                    ' deg.".
                    std_index = 30
                    value = S.FRcv
                    des = dp & ", FRpeak= " & S.FRpeak & " deg., FRcv = " & S.FRcv & " deg."
                    STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, des, value, dp)
                End If

                'Warning #9, Soil total cohesion value is positive.
                value = S.c
                ' Template 31 is reused here, but the trigger is the direct test c > 0 rather than
                ' the template's comparison. The generic text is then overwritten below.
                std_index = 31
                trig = False
                If S.c > 0 Then
                    trig = True
                End If
                If trig = True Then
                    STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)


                    ' W(W.Count - 1) is the warning just added. Because dp already holds " (Soil:
                    ' name)", the text reads "Soil type:  (Soil: name), c' not used ...".
                    W(W.Count - 1).Description = "Soil type: " & dp & ", c' not used in Paratie analysis for clays. Only used for classical analysis."

                    ' Subject is replaced as well, so this entry no longer carries the template's
                    ' subject text.
                    W(W.Count - 1).Subject = "Soil type: " & dp & ", clay effective cohesion."


                End If
            End If

            'Warning #10, Soil undrained shear strength is zero
            value = S.Su
            ' Su is checked against template 33 here and again just below. Each check that fires
            ' adds its own entry to W.
            std_index = 33
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If
            'Warning #10, Soil undrained shear strength is negative
            value = S.Su
            std_index = 33
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If

        End If

        ' The unit-weight checks are separate If blocks, each keyed on one SoilType. Each type
        ' uses its own four template slots: 0 uses 35-38, 1 uses 39-42, 2 uses 43-46 and 5 uses
        ' 47-50. Any other SoilType value gets no unit-weight warnings.
        If S.SoilType = 0 Then 'Sand

            'Warning #11, Soil saturated unit weight not defined
            value = S.gt
            ' gt and gd are each checked twice per type: once against a "not defined" template and
            ' once against a lower-bound template. A value of zero may therefore trigger both,
            ' depending on the templates.
            std_index = 35
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If
            'Warning #12, Soil dry unit weight not defined
            value = S.gd
            std_index = 36
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If

            'Warning #25, Soil saturated unit weight below 16 kN/m3
            value = S.gt
            std_index = 37
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If
            'Warning #26, Soil dry unit weight below 14.0 kN/m3
            value = S.gd
            std_index = 38
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If


        End If

        If S.SoilType = 1 Then 'Clay

            'Warning #13, Soil saturated unit weight not defined

            value = S.gt
            ' Clay uses slots 39-42. Per the comments, its lower bounds are 18 kN/m3 saturated and
            ' 16 kN/m3 dry.
            std_index = 39
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If
            'Warning #14, Soil dry unit weight not defined
            value = S.gd
            std_index = 40
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If
            'Warning #27 Soil saturated unit weight below 18 kN/m3
            value = S.gt
            std_index = 41
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If
            'Warning #28, Soil dry unit weight below 16.0 kN/m3
            value = S.gd
            std_index = 42
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If

        End If

        If S.SoilType = 2 Then 'Organic

            'Warning #15, Soil saturated unit weight not defined
            value = S.gt
            ' Organic soil uses slots 43-46. Per the comments, its lower bounds are 10 and 8
            ' kN/m3.
            std_index = 43
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If
            'Warning #16, Soil dry unit weight not defined
            value = S.gd
            std_index = 44
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If

            'Warning #29 Soil saturated unit weight below 10 kN/m3
            value = S.gt
            std_index = 45
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If
            'Warning #30, Soil dry unit weight below 8.0 kN/m3
            value = S.gd
            std_index = 46
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If

        End If

        If S.SoilType = 5 Then 'Fluid

            'Warning #17, Soil saturated unit weight not defined
            value = S.gt
            ' Fluid uses slots 47-50, checking gt and gd in the same four-step pattern as the soil
            ' types.
            std_index = 47
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If
            'Warning #18, Soil dry unit weight not defined
            value = S.gd
            std_index = 48
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If

            'Warning #25, Fluid saturated unit weight below 8 kN/m3
            value = S.gt
            std_index = 49
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If
            'Warning #26, Fluid dry unit weight below 8 kN/m3
            value = S.gd
            std_index = 50
            trig = STW(std_index).CompareToValue(STW(std_index), value)
            If trig = True Then
                STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, value, dp)
            End If

        End If


        ' The Rankine consistency checks run only when UseSprings is set, whatever UseClassic is.
        If UseSprings = True Then

            If S.SoilType <> 1 Then

                Dim KaS As Double
                Dim KpS As Double

                ' For types other than 1, the single angle FR gives the reference values for the
                ' stored KpP and KaP. The False argument is passed unchanged to both Rankine
                ' helpers.
                KpS = MODsoils.Rankine_Kp(S.FR, False)
                KaS = MODsoils.Rankine_Ka(S.FR, False)

                ' Both sides are rounded to 3 decimals before comparing, so small differences do
                ' not count. If Rankine_Kp returned 3.0 and KpP were 3.0004, both round to 3.000
                ' and nothing is added. With KpP at 3.01, a warning is added.
                If Math.Round(KpS, 3) <> Math.Round(S.KpP, 3) Then
                    'Warning #19, Soil passive pressure coefficient in disagreement with Rankine theory
                    std_index = 75
                    ' The warning carries the stored coefficient as its value. ValueRec is then
                    ' set on the entry just added to the rounded recomputed value, 3.0 in the
                    ' example above.
                    STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, S.KpP, dp)
                    W(W.Count - 1).ValueRec = Math.Round(KpS, 3)
                End If


                If Math.Round(KaS, 3) <> Math.Round(S.KaP, 3) Then
                    'Warning #20, Soil active pressure coefficient in disagreement with Rankine theory
                    std_index = 77
                    ' Active-side counterpart, using template 77 and writing the rounded KaS into
                    ' ValueRec of the new entry.
                    STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, S.KaP, dp)
                    W(W.Count - 1).ValueRec = Math.Round(KaS, 3)
                End If


            Else

                Dim KaS As Double
                Dim KpS As Double

                ' Type 1 keeps two sets of coefficients. The peak angle is checked against KpP and
                ' KaP (templates 75 and 77), and the constant-volume angle against KpCV and KaCV
                ' (templates 74 and 76).
                KpS = MODsoils.Rankine_Kp(S.FRpeak, False)
                KaS = MODsoils.Rankine_Ka(S.FRpeak, False)

                If Math.Round(KpS, 3) <> Math.Round(S.KpP, 3) Then
                    'Warning #19, Soil passive pressure coefficient in disagreement with Rankine theory
                    std_index = 75
                    STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, S.KpP, dp)
                    W(W.Count - 1).ValueRec = Math.Round(KpS, 3)
                End If


                If Math.Round(KaS, 3) <> Math.Round(S.KaP, 3) Then
                    'Warning #20, Soil active pressure coefficient in disagreement with Rankine theory
                    std_index = 77
                    STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, S.KaP, dp)
                    W(W.Count - 1).ValueRec = Math.Round(KaS, 3)
                End If

                ' KpS and KaS are overwritten here. That is fine, because each earlier warning
                ' already received its own rounded copy through ValueRec.
                KpS = MODsoils.Rankine_Kp(S.FRcv, False)
                KaS = MODsoils.Rankine_Ka(S.FRcv, False)

                ' Same 3-decimal comparison as above, now against the constant-volume passive
                ' coefficient, using template 74.
                If Math.Round(KpS, 3) <> Math.Round(S.KpCV, 3) Then
                    'Warning #19, Soil passive pressure coefficient in disagreement with Rankine theory
                    std_index = 74
                    STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, S.KpCV, dp)
                    W(W.Count - 1).ValueRec = Math.Round(KpS, 3)
                End If


                ' Constant-volume active check, using template 76. This is the last check, so a
                ' type 1 soil with springs can add up to four Rankine warnings.
                If Math.Round(KaS, 3) <> Math.Round(S.KaCV, 3) Then
                    'Warning #20, Soil active pressure coefficient in disagreement with Rankine theory
                    std_index = 76
                    STW(std_index).AddFromStandardWarning(W, STW(std_index), DS_Index, -1, -1, SoilIndex, dp, S.KaCV, dp)
                    W(W.Count - 1).ValueRec = Math.Round(KaS, 3)
                End If


            End If
        End If


    End Sub

End Module
End Namespace
