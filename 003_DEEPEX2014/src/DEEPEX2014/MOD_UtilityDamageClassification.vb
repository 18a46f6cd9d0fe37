' Defines the damage scoring and repair-cost data for buried utilities.
' UtilityDamageClassification holds one pipe material with a list of UtilityDamageProfile objects.
' Each profile holds three UtilityDamageProfileSet bands, CAT 1 to 3, whose alert limits turn
' measured strain, rotation and displacement into a possibly fractional damage category.
' UtilityDamageCost then turns that category into a replacement cost per length, using tables
' keyed by diameter, depth and category. Defaults are built in unit system 1 and converted once to
' the project system through ModifyUnits. Both classes issue tags from their own shared counters,
' and those counters are written with and restored from their XML lists.
Imports DEEPEX2014.MOD_BuildingClassification
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_UtilityDamageClassification
    ''' <summary>
    ''' One material entry. MAT_TYPE records which default routine filled PROFS. PROFS holds either
    ''' one profile that applies to every diameter, or a run of diameter-dependent profiles.
    ''' </summary>
    Public Class UtilityDamageClassification
        Public Name As String
        Public TAG As String
        ''' <summary>
        ''' Holds one of the MAT_ codes below, with -1 meaning undefined. When read from XML it is
        ''' converted implicitly from element text, so non-numeric text fails there.
        ''' </summary>
        Public MAT_TYPE As Integer
        Public Const MAT_TYPE_UNDEFINED As Integer = -1
        Public Const MAT_RCP As Integer = 0
        Public Const MAT_BRICK As Integer = 1
        Public Const MAT_WELDED_STEEL_PILE As Integer = 2
        Public Const MAT_CIP As Integer = 3
        Public Const MAT_TERRA_COTTA_PIPE As Integer = 4
        Public Const MAT_VCP As Integer = 5
        Public Const MAT_DIP As Integer = 6
        Public Const MAT_CAST_IRON As Integer = 7
        ''' <summary>
        ''' PVC has a code but no default routine. GenerateStandard returns Nothing for it, and
        ''' GenerateStandardList does not include it.
        ''' </summary>
        Public Const MAT_PVC As Integer = 8

        ''' <summary>
        ''' Order matters here. ReturnApplicableProfile scans diameter-dependent entries from last
        ''' to first, so those entries must be stored in ascending DiamLim order for the scan to
        ''' find the closest limit below a diameter.
        ''' </summary>
        Public PROFS As New List(Of UtilityDamageProfile)
        ''' <summary>
        ''' Shared by every instance, not per list. WriteXMLlist saves it and ReadXMLlist restores
        ''' it, so tags issued after loading a project continue past the saved ones instead of
        ''' repeating them.
        ''' </summary>
        Public Shared CounterNextItem As Integer = 0
        ''' <summary>
        ''' Passing False leaves TAG empty and does not advance the counter. ReadXMLlist and Clone
        ''' use this because they assign TAG themselves right after construction.
        ''' </summary>
        Public Sub New(Optional ByVal SetTag As Boolean = True)
            If SetTag = True Then
                TAG = GetNextTag()
            End If

        End Sub


        ''' <summary>
        ''' The counter is incremented before the string is built, so the first tag of a session is
        ''' "UTILDMGP_1", the second "UTILDMGP_2", and so on.
        ''' </summary>
        Public Shared Function GetNextTag() As String
            CounterNextItem += 1
            GetNextTag = "UTILDMGP_" & CounterNextItem

        End Function
        ''' <summary>
        ''' Linear search that returns the first entry whose TAG equals the given one. Returns
        ''' Nothing for a Nothing list or when no entry matches; since clones keep their TAG, a list
        ''' holding a clone and its source yields whichever comes first.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef L As List(Of UtilityDamageClassification), ByRef TAG_TO_MATCH As String) As UtilityDamageClassification
            If L Is Nothing Then Return Nothing
            For Each E As UtilityDamageClassification In L
                If E.TAG = TAG_TO_MATCH Then Return E
            Next
            Return Nothing

        End Function
        ''' <summary>
        ''' Always returns a new list, which is empty when no entry has the material code. The input
        ''' list must not be Nothing, because For Each over Nothing throws.
        ''' </summary>
        Public Shared Function ReturnFromMaterialType(ByRef L As List(Of UtilityDamageClassification), ByRef MAT_TYPE_TO_MATCH As Integer) As List(Of UtilityDamageClassification)
            Dim R As New List(Of UtilityDamageClassification)
            For Each E As UtilityDamageClassification In L
                If E.MAT_TYPE = MAT_TYPE_TO_MATCH Then R.Add(E)
            Next
            Return R
        End Function
        ''' <summary>
        ''' Builds the profiles that apply to a pipe of diameter DIAM. First come all
        ''' size-independent profiles, then at most one diameter-dependent profile: the last one in
        ''' PROFS whose DiamLim is strictly below DIAM.
        ''' </summary>
        Public Function ReturnApplicableProfile(ByRef DIAM As Double) As List(Of UtilityDamageProfile)
            Dim R As New List(Of UtilityDamageProfile)
            For Each E As UtilityDamageProfile In PROFS
                ' A negative DiamLim (the field defaults to -1) marks a profile that ignores size.
                ' These profiles are returned even when DIAM is zero or negative.
                If E.DiamLim < 0 Then R.Add(E)
            Next
            '   FOR SIZE DEPENDENT, MATERIAL DEPENDENT TYPES OF PIPES (THAT ARE NOT AS THIN WALLED AS POLY, BRICK, ETC.)
            If DIAM > 0 Then 'if a valid diam is given
                ' Worked case with the cast-iron limits 6,8,10,12,16,20,24,30,40. DIAM 14 skips 40
                ' down to 16 and stops at 12. DIAM 12 picks 10, because the test is strict. DIAM
                ' 50 picks 40. DIAM 5 matches nothing, so for cast iron the result is an empty
                ' list.
                For i = PROFS.Count - 1 To 0 Step -1
                    If PROFS(i).DiamLim > 0 Then
                        If DIAM > PROFS(i).DiamLim Then
                            R.Add(PROFS(i))
                            ' Returning immediately keeps the result to a single size-dependent
                            ' profile, placed after any size-independent ones.
                            Return R
                        End If
                    End If
                Next
            End If
            Return R
        End Function
        ''' <summary>
        ''' Returns the zero-based position of the first matching TAG. Returns -1 for a Nothing
        ''' list, an empty list or no match.
        ''' </summary>
        Public Shared Function ReturnIndexFromTag(ByRef L As List(Of UtilityDamageClassification), ByRef TAG_TO_MATCH As String) As Integer
            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            For i = 0 To L.Count - 1
                If L(i).TAG = TAG_TO_MATCH Then Return i
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Builds one entry for each material code from 0 to 7, in code order. PVC is not included.
        ''' Each constructor call advances the shared tag counter, so one call consumes eight tags.
        ''' </summary>
        Public Shared Function GenerateStandardList(ByRef MyI As ProjectInformation) As List(Of UtilityDamageClassification)
            Dim R As New List(Of UtilityDamageClassification)

            Dim TEMP As New UtilityDamageClassification(True)
            TEMP.SetDefaultRCP(MyI)
            R.Add(TEMP)

            Dim TEMP1 As New UtilityDamageClassification(True)
            TEMP1.SetDefaultBrick(MyI)
            R.Add(TEMP1)

            Dim TEMP2 As New UtilityDamageClassification(True)
            TEMP2.SetDefaultWSP(MyI)
            R.Add(TEMP2)

            Dim TEMP3 As New UtilityDamageClassification(True)
            TEMP3.SetDefaultCIP(MyI)
            R.Add(TEMP3)

            Dim TEMP4 As New UtilityDamageClassification(True)
            TEMP4.SetDefaultTCP(MyI)
            R.Add(TEMP4)

            Dim TEMP5 As New UtilityDamageClassification(True)
            TEMP5.SetDefaultVCP(MyI)
            R.Add(TEMP5)

            Dim TEMP6 As New UtilityDamageClassification(True)
            TEMP6.SetDefaultDIP(MyI)
            R.Add(TEMP6)

            Dim TEMP7 As New UtilityDamageClassification(True)
            TEMP7.SetCastIron(MyI)
            R.Add(TEMP7)


            ' Every default routine writes its numbers in unit system 1. The whole list is
            ' therefore converted once, here, from system 1 to the project system. Converting
            ' again would scale DiamLim and length limits a second time.
            If MyI.UnitSystem <> 1 Then
                Dim U As New UnitConversion
                ' The freshly constructed UnitConversion is discarded and replaced by the
                ' converter returned for the 1-to-project pair.
                U = MOD_UnitConversions.DetermineUnitConvertor(1, MyI.UnitSystem)
                ModifyUnits(R, U, True)
            End If


            Return R
        End Function
        ''' <summary>
        ''' Builds a single default entry for the material code MyTyp. The constructor issues a tag
        ''' before the Select runs, so a tag is consumed even when the result is not returned.
        ''' </summary>
        Public Shared Function GenerateStandard(ByRef MyI As ProjectInformation, ByRef MyTyp As Integer) As UtilityDamageClassification

            Dim R As New UtilityDamageClassification(True)

            Select Case MyTyp
                Case MAT_RCP
                    R.SetDefaultRCP(MyI)
                Case MAT_BRICK
                    R.SetDefaultBrick(MyI)
                Case MAT_WELDED_STEEL_PILE
                    R.SetDefaultWSP(MyI)
                Case MAT_CIP
                    R.SetDefaultCIP(MyI)
                Case MAT_TERRA_COTTA_PIPE
                    R.SetDefaultTCP(MyI)
                Case MAT_VCP
                    R.SetDefaultVCP(MyI)
                Case MAT_DIP
                    R.SetDefaultDIP(MyI)
                Case MAT_CAST_IRON
                    R.SetCastIron(MyI)
                Case MAT_PVC
                    ' PVC leaves here with Nothing, before any unit conversion. The tag already
                    ' taken for R is not reused.
                    Return Nothing
            End Select




            ' Same one-time conversion as in GenerateStandardList, applied to this single entry.
            If MyI.UnitSystem <> 1 Then
                Dim U As New UnitConversion
                U = MOD_UnitConversions.DetermineUnitConvertor(1, MyI.UnitSystem)
                R.ModifyUnits(U, True)
            End If

            If MyTyp >= 0 Then
                Return R
            End If


        End Function
        ''' <summary>
        ''' Replaces PROFS with one size-independent profile that checks tensile strain only. The
        ''' bands are 0 to 0.00015 for CAT 1, 0.00015 to 0.0003 for CAT 2, and 0.0003 to 0.0004 for
        ''' CAT 3.
        ''' </summary>
        Public Sub SetDefaultBrick(ByRef MyI As ProjectInformation)
            MAT_TYPE = MAT_BRICK
            Me.Name = "Brick"

            Me.PROFS = New List(Of UtilityDamageProfile)


            Dim TEMP1 As New UtilityDamageProfileSet
            TEMP1.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP1.TensileStrainLimits.SetValues(0, 0.00015)
            TEMP1.MyColor = Color.Green
            TEMP1.CAT = 1

            Dim TEMP2 As New UtilityDamageProfileSet
            TEMP2.TensileStrainLimits = New AlertLevelLimits(True, 5)
            ' Each band's lower bound is read from the previous band's ValMax, so the bands stay
            ' contiguous. Changing TEMP1's upper value also moves where CAT 2 starts.
            TEMP2.TensileStrainLimits.SetValues(TEMP1.TensileStrainLimits.ValMax, 0.0003)
            TEMP2.CAT = 2
            TEMP2.MyColor = Color.Orange

            Dim TEMP3 As New UtilityDamageProfileSet
            TEMP3.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP3.TensileStrainLimits.SetValues(TEMP2.TensileStrainLimits.ValMax, 0.0004)
            TEMP3.CAT = 3
            TEMP3.MyColor = Color.Red

            ' DiamLim is left at its default of -1, so ReturnApplicableProfile returns this
            ' profile for any diameter.
            Dim TEMP As New UtilityDamageProfile
            TEMP.Sets.Add(TEMP1)
            TEMP.Sets.Add(TEMP2)
            TEMP.Sets.Add(TEMP3)
            Me.PROFS.Add(TEMP)


        End Sub
        ''' <summary>
        ''' Same three-band tensile-only layout as brick, with upper limits of 0.0006, 0.0009 and
        ''' 0.0012 for CAT 1, 2 and 3.
        ''' </summary>
        Public Sub SetDefaultWSP(ByRef MyI As ProjectInformation)
            MAT_TYPE = MAT_WELDED_STEEL_PILE
            Me.Name = "WSP: Welded Steel Pile"

            Me.PROFS = New List(Of UtilityDamageProfile)


            Dim TEMP1 As New UtilityDamageProfileSet
            TEMP1.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP1.TensileStrainLimits.SetValues(0, 0.0006)
            TEMP1.MyColor = Color.Green
            TEMP1.CAT = 1


            Dim TEMP2 As New UtilityDamageProfileSet
            TEMP2.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP2.TensileStrainLimits.SetValues(TEMP1.TensileStrainLimits.ValMax, 0.0009)
            TEMP2.CAT = 2
            TEMP2.MyColor = Color.Orange

            Dim TEMP3 As New UtilityDamageProfileSet
            TEMP3.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP3.TensileStrainLimits.SetValues(TEMP2.TensileStrainLimits.ValMax, 0.0012)
            TEMP3.CAT = 3
            TEMP3.MyColor = Color.Red

            Dim TEMP As New UtilityDamageProfile
            TEMP.Sets.Add(TEMP1)
            TEMP.Sets.Add(TEMP2)
            TEMP.Sets.Add(TEMP3)
            Me.PROFS.Add(TEMP)

        End Sub
        ''' <summary>
        ''' Tensile-only profile with upper limits of 0.0003, 0.00045 and 0.0006.
        ''' </summary>
        Public Sub SetDefaultCIP(ByRef MyI As ProjectInformation)
            MAT_TYPE = MAT_CIP
            Me.Name = "CIP: Cast In Place Concrete"
            Me.PROFS = New List(Of UtilityDamageProfile)


            Dim TEMP1 As New UtilityDamageProfileSet
            TEMP1.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP1.TensileStrainLimits.SetValues(0, 0.0003)
            TEMP1.MyColor = Color.Green
            TEMP1.CAT = 1


            Dim TEMP2 As New UtilityDamageProfileSet
            TEMP2.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP2.TensileStrainLimits.SetValues(TEMP1.TensileStrainLimits.ValMax, 0.00045)
            TEMP2.CAT = 2
            TEMP2.MyColor = Color.Orange

            Dim TEMP3 As New UtilityDamageProfileSet
            TEMP3.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP3.TensileStrainLimits.SetValues(TEMP2.TensileStrainLimits.ValMax, 0.0006)
            TEMP3.CAT = 3
            TEMP3.MyColor = Color.Red

            Dim TEMP As New UtilityDamageProfile
            TEMP.Sets.Add(TEMP1)
            TEMP.Sets.Add(TEMP2)
            TEMP.Sets.Add(TEMP3)
            Me.PROFS.Add(TEMP)

        End Sub
        ''' <summary>
        ''' Tensile bands match the CIP values, and joint rotation is added as a second active
        ''' limit. A set then scores on whichever of the two quantities gives the higher category.
        ''' </summary>
        Public Sub SetDefaultRCP(ByRef MyI As ProjectInformation)
            ' these profiles assume no soil obstruction
            MAT_TYPE = MAT_RCP
            Me.Name = "RCP: Reinforced Concrete Pipe"
            Me.PROFS = New List(Of UtilityDamageProfile)


            Dim TEMP1 As New UtilityDamageProfileSet
            TEMP1.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP1.TensileStrainLimits.SetValues(0, 0.0003)
            TEMP1.JointRotation = New AlertLevelLimits(True, 3)
            ' Rotation limits are stored as Math.Atan applied to RAD of 0.25, 0.375 and 0.5 for
            ' the three bands. The rotation passed to ReturnMaxCategory is compared against these
            ' stored values directly.
            TEMP1.JointRotation.SetValues(0, Math.Atan(RAD(0.25)))
            TEMP1.MyColor = Color.Green
            TEMP1.CAT = 1


            Dim TEMP2 As New UtilityDamageProfileSet
            TEMP2.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP2.TensileStrainLimits.SetValues(TEMP1.TensileStrainLimits.ValMax, 0.00045)
            TEMP2.JointRotation = New AlertLevelLimits(True, 3)
            TEMP2.JointRotation.SetValues(TEMP1.JointRotation.ValMax, Math.Atan(RAD(0.375)))
            TEMP2.CAT = 2
            TEMP2.MyColor = Color.Orange

            Dim TEMP3 As New UtilityDamageProfileSet
            TEMP3.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP3.TensileStrainLimits.SetValues(TEMP2.TensileStrainLimits.ValMax, 0.0006)
            TEMP3.JointRotation = New AlertLevelLimits(True, 3)
            TEMP3.JointRotation.SetValues(TEMP2.JointRotation.ValMax, Math.Atan(RAD(0.5)))
            TEMP3.CAT = 3
            TEMP3.MyColor = Color.Red

            Dim TEMP As New UtilityDamageProfile
            TEMP.Sets.Add(TEMP1)
            TEMP.Sets.Add(TEMP2)
            TEMP.Sets.Add(TEMP3)
            Me.PROFS.Add(TEMP)

        End Sub
        ''' <summary>
        ''' Uses exactly the same numbers as RCP and VCP; only Name and MAT_TYPE differ. Each
        ''' routine holds its own copy, so changing the values for one material does not change the
        ''' others.
        ''' </summary>
        Public Sub SetDefaultTCP(ByRef MyI As ProjectInformation)
            ' these profiles assume no soil obstruction
            MAT_TYPE = MAT_TERRA_COTTA_PIPE
            Me.Name = "TCP: Terra Cotta Pipe"
            Me.PROFS = New List(Of UtilityDamageProfile)


            Dim TEMP1 As New UtilityDamageProfileSet
            TEMP1.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP1.TensileStrainLimits.SetValues(0, 0.0003)
            TEMP1.JointRotation = New AlertLevelLimits(True, 3)
            TEMP1.JointRotation.SetValues(0, Math.Atan(RAD(0.25)))
            TEMP1.MyColor = Color.Green
            TEMP1.CAT = 1


            Dim TEMP2 As New UtilityDamageProfileSet
            TEMP2.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP2.TensileStrainLimits.SetValues(TEMP1.TensileStrainLimits.ValMax, 0.00045)
            TEMP2.JointRotation = New AlertLevelLimits(True, 3)
            TEMP2.JointRotation.SetValues(TEMP1.JointRotation.ValMax, Math.Atan(RAD(0.375)))
            TEMP2.CAT = 2
            TEMP2.MyColor = Color.Orange

            Dim TEMP3 As New UtilityDamageProfileSet
            TEMP3.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP3.TensileStrainLimits.SetValues(TEMP2.TensileStrainLimits.ValMax, 0.0006)
            TEMP3.JointRotation = New AlertLevelLimits(True, 3)
            TEMP3.JointRotation.SetValues(TEMP2.JointRotation.ValMax, Math.Atan(RAD(0.5)))
            TEMP3.CAT = 3
            TEMP3.MyColor = Color.Red

            Dim TEMP As New UtilityDamageProfile
            TEMP.Sets.Add(TEMP1)
            TEMP.Sets.Add(TEMP2)
            TEMP.Sets.Add(TEMP3)
            Me.PROFS.Add(TEMP)

        End Sub
        ''' <summary>
        ''' Numbers are identical to RCP and TCP. The entry differs only in Name and MAT_TYPE.
        ''' </summary>
        Public Sub SetDefaultVCP(ByRef MyI As ProjectInformation)
            ' these profiles assume no soil obstruction
            MAT_TYPE = MAT_VCP
            Me.Name = "VCP: Vitrified Clay Pipe"
            Me.PROFS = New List(Of UtilityDamageProfile)


            Dim TEMP1 As New UtilityDamageProfileSet
            TEMP1.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP1.TensileStrainLimits.SetValues(0, 0.0003)
            TEMP1.JointRotation = New AlertLevelLimits(True, 3)
            TEMP1.JointRotation.SetValues(0, Math.Atan(RAD(0.25)))
            TEMP1.MyColor = Color.Green
            TEMP1.CAT = 1


            Dim TEMP2 As New UtilityDamageProfileSet
            TEMP2.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP2.TensileStrainLimits.SetValues(TEMP1.TensileStrainLimits.ValMax, 0.00045)
            TEMP2.JointRotation = New AlertLevelLimits(True, 3)
            TEMP2.JointRotation.SetValues(TEMP1.JointRotation.ValMax, Math.Atan(RAD(0.375)))
            TEMP2.CAT = 2
            TEMP2.MyColor = Color.Orange

            Dim TEMP3 As New UtilityDamageProfileSet
            TEMP3.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP3.TensileStrainLimits.SetValues(TEMP2.TensileStrainLimits.ValMax, 0.0006)
            TEMP3.JointRotation = New AlertLevelLimits(True, 3)
            TEMP3.JointRotation.SetValues(TEMP2.JointRotation.ValMax, Math.Atan(RAD(0.5)))
            TEMP3.CAT = 3
            TEMP3.MyColor = Color.Red

            Dim TEMP As New UtilityDamageProfile
            TEMP.Sets.Add(TEMP1)
            TEMP.Sets.Add(TEMP2)
            TEMP.Sets.Add(TEMP3)
            Me.PROFS.Add(TEMP)

        End Sub
        ''' <summary>
        ''' Uses the WSP tensile bands (0.0006, 0.0009, 0.0012) combined with the RCP joint-rotation
        ''' bands.
        ''' </summary>
        Public Sub SetDefaultDIP(ByRef MyI As ProjectInformation)
            ' these profiles assume no soil obstruction
            MAT_TYPE = MAT_DIP
            Me.Name = "DIP: Ductile Iron Pipe"
            Me.PROFS = New List(Of UtilityDamageProfile)


            Dim TEMP1 As New UtilityDamageProfileSet
            TEMP1.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP1.TensileStrainLimits.SetValues(0, 0.0006)
            TEMP1.JointRotation = New AlertLevelLimits(True, 3)
            TEMP1.JointRotation.SetValues(0, Math.Atan(RAD(0.25)))
            TEMP1.MyColor = Color.Green
            TEMP1.CAT = 1


            Dim TEMP2 As New UtilityDamageProfileSet
            TEMP2.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP2.TensileStrainLimits.SetValues(TEMP1.TensileStrainLimits.ValMax, 0.0009)
            TEMP2.JointRotation = New AlertLevelLimits(True, 3)
            TEMP2.JointRotation.SetValues(TEMP1.JointRotation.ValMax, Math.Atan(RAD(0.375)))
            TEMP2.CAT = 2
            TEMP2.MyColor = Color.Orange

            Dim TEMP3 As New UtilityDamageProfileSet
            TEMP3.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP3.TensileStrainLimits.SetValues(TEMP2.TensileStrainLimits.ValMax, 0.0012)
            TEMP3.JointRotation = New AlertLevelLimits(True, 3)
            TEMP3.JointRotation.SetValues(TEMP2.JointRotation.ValMax, Math.Atan(RAD(0.5)))
            TEMP3.CAT = 3
            TEMP3.MyColor = Color.Red

            Dim TEMP As New UtilityDamageProfile
            TEMP.Sets.Add(TEMP1)
            TEMP.Sets.Add(TEMP2)
            TEMP.Sets.Add(TEMP3)
            Me.PROFS.Add(TEMP)

        End Sub
        ''' <summary>
        ''' Replaces PROFS with nine diameter-dependent profiles, one per entry in DiamAr. No
        ''' size-independent profile is added, so a diameter at or below the smallest limit gets no
        ''' profile.
        ''' </summary>
        Public Sub SetCastIron(ByRef MyI As ProjectInformation)
            ' these profiles assume no soil obstruction
            Name = "Cast Iron Pipe"
            Me.PROFS = New List(Of UtilityDamageProfile)

            MAT_TYPE = MAT_CAST_IRON
            '18-March-2019 Richardson (2001) "Buried Pipe Design for light rail transits: Design Manual"
            ' maximum separation as given in Table 3-7, p. 3-24.
            'Pull out limtis Table 3-6, p. 3-23
            'RotAll = 0.25 deg for all sizesand is a delta-strain on top of X-joint strain for soil arching.
            'Pull out due to transverse forces given in Table 3-6
            Dim DiamAr() As Double = {6, 8, 10, 12, 16, 20, 24, 30, 40}
            ' DiamAr, PullinchArr and RotArr are read in parallel by index. The loop bound comes
            ' from DiamAr, so the other two arrays must be at least as long, or the loop throws.
            Dim PullinchArr() As Double = {0.08, 0.08, 0.08, 0.08, 0.08, 0.07, 0.06, 0.06, 0.05}
            Dim RotArr() As Double = {1.1, 0.9, 0.8, 0.7, 0.5, 0.4, 0.3, 0.2, 0.15}

            ' Profiles are added in the same ascending diameter order as DiamAr.
            ' ReturnApplicableProfile's backward scan depends on that order.
            For idiam = 0 To DiamAr.GetUpperBound(0)
                Dim TEMP As New UtilityDamageProfile
                ' The profile built on the previous line is replaced by the one SetCastIronBase
                ' returns.
                TEMP = SetCastIronBase(DiamAr(idiam), PullinchArr(idiam), RotArr(idiam), MyI)
                Me.PROFS.Add(TEMP)
            Next

        End Sub
        ''' <summary>
        ''' Builds one three-band profile from base limits scaled by 1, 1.5 and 2. The scaling
        ''' applies to tensile strain, joint rotation and joint pull-out, and the profile's DiamLim
        ''' is set to DiamInch.
        ''' </summary>
        Private Function SetCastIronBase(ByVal DiamInch As Double, ByRef JointPullInch As Double, ByRef RotAllDeg As Double, ByRef MyI As ProjectInformation) As UtilityDamageProfile
            ' these profiles assume no soil obstruction


            Dim Tens1 As Double = 400 'microstrain
            Dim TEMP1 As New UtilityDamageProfileSet
            TEMP1.TensileStrainLimits = New AlertLevelLimits(True, 5)
            ' 400 microstrain becomes 0.0004. The later bands reach 0.0006 at CAT 2 and 0.0008 at
            ' CAT 3.
            TEMP1.TensileStrainLimits.SetValues(0, Tens1 / 10 ^ 6)
            TEMP1.JointRotation = New AlertLevelLimits(True, 3)
            TEMP1.JointRotation.SetValues(0, Math.Atan(RAD(RotAllDeg)))
            TEMP1.PullOutLimits = New AlertLevelLimits(True, 4)
            ' Worked case for the 6 entry: a pull of 0.08 gives bands 0 to 0.08, 0.08 to 0.12 and
            ' 0.12 to 0.16. The rotation input 1.1 becomes 1.1, 1.65 and 2.2 before RAD and Atan
            ' are applied.
            TEMP1.PullOutLimits.SetValues(0, JointPullInch)
            TEMP1.MyColor = Color.Green
            TEMP1.CAT = 1

            Dim TEMP2 As New UtilityDamageProfileSet
            TEMP2.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP2.TensileStrainLimits.SetValues(TEMP1.TensileStrainLimits.ValMax, Tens1 * 1.5 / 10 ^ 6)
            TEMP2.JointRotation = New AlertLevelLimits(True, 3)
            TEMP2.JointRotation.SetValues(TEMP1.JointRotation.ValMax, Math.Atan(RAD(RotAllDeg * 1.5)))
            TEMP2.PullOutLimits = New AlertLevelLimits(True, 4)
            ' The lower bound is given directly as JointPullInch, which equals TEMP1's upper
            ' value, so the pull-out bands meet without a gap.
            TEMP2.PullOutLimits.SetValues(JointPullInch, JointPullInch * 1.5)
            TEMP2.CAT = 2
            TEMP2.MyColor = Color.Orange

            Dim TEMP3 As New UtilityDamageProfileSet
            TEMP3.TensileStrainLimits = New AlertLevelLimits(True, 5)
            TEMP3.TensileStrainLimits.SetValues(TEMP2.TensileStrainLimits.ValMax, Tens1 * 2 / 10 ^ 6)
            TEMP3.JointRotation = New AlertLevelLimits(True, 3)
            TEMP3.JointRotation.SetValues(TEMP2.JointRotation.ValMax, Math.Atan(RAD(RotAllDeg * 2)))
            TEMP3.PullOutLimits = New AlertLevelLimits(True, 4)
            TEMP3.PullOutLimits.SetValues(JointPullInch * 1.5, JointPullInch * 2)
            TEMP3.CAT = 3
            TEMP3.MyColor = Color.Red

            Dim TEMP As New UtilityDamageProfile
            ' A positive DiamLim marks the profile as size-dependent. The value is in the default
            ' unit system and is scaled by U.D later, when the generated list is converted.
            TEMP.DiamLim = DiamInch
            TEMP.Sets.Add(TEMP1)
            TEMP.Sets.Add(TEMP2)
            TEMP.Sets.Add(TEMP3)
            TEMP.DiamLim = DiamInch

            If MyI.UnitSystem <> 1 Then

            End If
            Return TEMP
        End Function

        ''' <summary>
        ''' Writes one element carrying the ID attribute, then the shared counter, then each entry
        ''' with IDs counting from 1. A Nothing list still produces the element and the counter,
        ''' with no entries.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of UtilityDamageClassification), ByRef ID As String, Optional ByRef GENNAME As String = "UtilityDamageClassificationList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' The counter is written ahead of the entries, and ReadXMLlist restores it from this
            ' element.
            w.WriteElementString("CounterNextItem", CounterNextItem)
            '********************************************************************************
            Dim n As Integer = 0
            '********************************************************************************
            If L Is Nothing Then GoTo NXT
            For Each E As UtilityDamageClassification In L
                n = n + 1
                '********************************************************************************
                E.WriteToXML(w, n, "UtilityDamageClassification")
            Next
NXT:
            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Replaces the caller's list variable (L is ByRef) with a new list. The counter is reset
        ''' to 0 first, so a file lacking the counter element restarts numbering at 1.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As XmlNodeList, ByRef L As List(Of UtilityDamageClassification))

            L = New List(Of UtilityDamageClassification)
            CounterNextItem = 0
            For Each w As XmlNode In wl
                Select Case w.LocalName
                    Case "CounterNextItem"
                        ' Converted implicitly from text to Integer; non-numeric text throws here.
                        CounterNextItem = w.InnerText
                    Case "UtilityDamageClassification"
                        ' Built with SetTag False so each loaded entry keeps its saved TAG and the
                        ' restored counter is not advanced.
                        Dim TEMP As New UtilityDamageClassification(False)
                        TEMP.ReadXML(w.ChildNodes)
                        L.Add(TEMP)

                End Select
            Next


        End Sub
        ''' <summary>
        ''' Writes Name, TAG and MAT_TYPE, then every profile with zero-based IDs. ReadXML matches
        ''' these element names by local name.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "UtilityDamageClassification")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            '********************************************************************************
            w.WriteElementString("Name", Name)
            w.WriteElementString("TAG", TAG)
            w.WriteElementString("MAT_TYPE", MAT_TYPE)


            Dim n As Integer = -1
            '********************************************************************************
            For Each e As UtilityDamageProfile In Me.PROFS
                n = n + 1
                e.WriteToXML(w, n, "UtilityDamageProfile")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Rebuilds PROFS from scratch. Child elements may come in any order and unknown names are
        ''' ignored. Name, TAG and MAT_TYPE keep their current values when their element is absent.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As XmlNodeList)
            PROFS = New List(Of UtilityDamageProfile)
            For Each w As XmlNode In wl
                Select Case w.LocalName
                    Case "TAG"
                        TAG = w.InnerText
                    Case "Name"
                        Name = w.InnerText
                    Case "MAT_TYPE"
                        MAT_TYPE = w.InnerText
                    Case "UtilityDamageProfile"
                        Dim TEMP As New UtilityDamageProfile
                        TEMP.ReadXML(w.ChildNodes)
                        PROFS.Add(TEMP)

                End Select
            Next
        End Sub
        ''' <summary>
        ''' Does nothing for a Nothing list, and converts each entry in place. Each call multiplies
        ''' again, so a list must be converted once per change of unit system.
        ''' </summary>
        Public Shared Sub ModifyUnits(ByRef L As List(Of UtilityDamageClassification), ByRef U As UnitConversion, ByVal DoRound As Boolean)
            If L Is Nothing Then Exit Sub
            For Each E As UtilityDamageClassification In L
                E.ModifyUnits(U, DoRound)
            Next
        End Sub
        ''' <summary>
        ''' Delegates to each profile, which scales DiamLim and the length-type limits of its sets.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByVal DoRound As Boolean)
            For Each e As UtilityDamageProfile In PROFS
                e.ModifyUnits(U, DoRound)
            Next
        End Sub
        ''' <summary>
        ''' Deep copy: each profile is copied through its own Clone. TAG is copied rather than newly
        ''' issued, so the copy and the original answer to the same tag.
        ''' </summary>
        Public Function Clone() As UtilityDamageClassification
            Dim MyN As New UtilityDamageClassification(False)
            MyN.TAG = TAG
            MyN.Name = Name
            MyN.MAT_TYPE = MAT_TYPE

            For Each dmgp In PROFS
                MyN.PROFS.Add(dmgp.Clone)
            Next

            Return MyN
        End Function

    End Class

    ''' <summary>
    ''' One applicability range by diameter, with its ordered damage bands. ReturnMaxCategory
    ''' reports the highest score found across those bands.
    ''' </summary>
    Class UtilityDamageProfile
        ''' <summary>
        ''' The -1 default means the profile applies at any size. A positive value makes it apply to
        ''' diameters above this limit, as long as no larger limit in the same material also lies
        ''' below the diameter.
        ''' </summary>
        Public DiamLim As Double = -1
        Public TAG As String
        Public Sets As New List(Of UtilityDamageProfileSet)
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "UtilityDamageProfile")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            '********************************************************************************
            w.WriteElementString("TAG", TAG)
            w.WriteElementString("DiamLim", DiamLim)
            Dim s As Integer = -1
            For Each E As UtilityDamageProfileSet In Me.Sets
                s = s + 1
                E.WriteToXML(w, s, "UtilityDamageProfileSet")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Rebuilds Sets from the XML. DiamLim is converted implicitly from its element text.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As XmlNodeList)
            Sets = New List(Of UtilityDamageProfileSet)
            For Each w As XmlNode In wl
                Select Case w.LocalName
                    Case "TAG"
                        TAG = w.InnerText
                    Case "DiamLim"
                        DiamLim = (w.InnerText)
                    Case "UtilityDamageProfileSet"
                        Dim TEMP As New UtilityDamageProfileSet
                        TEMP.ReadXML(w.ChildNodes)
                        Sets.Add(TEMP)

                End Select
            Next
        End Sub
        ''' <summary>
        ''' Only a positive DiamLim is scaled by U.D and rounded to U.rD decimals. This leaves the
        ''' -1 marker untouched, so the negative test in ReturnApplicableProfile keeps working after
        ''' conversion.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByVal DoRound As Boolean)
            If DiamLim > 0 Then
                DiamLim *= U.D
                If DoRound Then DiamLim = Math.Round(DiamLim, U.rD)
            End If
            For Each E As UtilityDamageProfileSet In Me.Sets
                E.ModifyUnits(U, DoRound)
            Next
        End Sub
        ''' <summary>
        ''' Returns the highest score over all sets, with 0 as the floor. Brick example with tensile
        ''' strain 0.00035: the CAT 1 set returns 1 because the value is above 0.00015, and the CAT
        ''' 2 set returns 2 because it is above 0.0003. The CAT 3 set returns 2 plus its within-band
        ''' ratio, so a ratio of 0.5 gives 2.5. Any value above 0.0004 gives 3.
        ''' </summary>
        Public Function ReturnMaxCategory(ByRef StrainTension As Double, ByRef StrainComp As Double, ByRef TensionDX As Double, ByRef MyDZ As Double, ByRef MyDXY As Double, ByRef MyROTrad As Double, Optional ByVal ConditionPercent As Double = 100) As Double
            ReturnMaxCategory = 0
            ' ConditionPercent is passed to each set, which decides whether the limits are scaled.
            For Each S In Sets
                Dim MyCat As Double = S.ReturnMaxCategory(StrainTension, StrainComp, TensionDX, MyDZ, MyDXY, MyROTrad, ConditionPercent)
                ReturnMaxCategory = Math.Max(ReturnMaxCategory, MyCat)
            Next

        End Function
        Public Function Clone() As UtilityDamageProfile
            Dim MyN As New UtilityDamageProfile
            MyN.DiamLim = DiamLim
            MyN.TAG = TAG
            For Each e As UtilityDamageProfileSet In Sets
                MyN.Sets.Add(e.Clone)
            Next
            Return MyN
        End Function
    End Class
    ''' <summary>
    ''' One damage band, identified by CAT and a display colour. It carries six alert limits, and
    ''' only those marked active take part in scoring.
    ''' </summary>
    Class UtilityDamageProfileSet
        Public CAT As Integer
        Public Description As String
        Public MyColor As Color = Color.Green
        Public PercentMin As Double
        Public PercentMax As Double
        ''' <summary>
        ''' Each limit starts inactive through the With initializer. The default routines activate
        ''' only the quantities they configure by replacing the object with New
        ''' AlertLevelLimits(True, ...), so a set ignores every quantity it was not given.
        ''' </summary>
        Public TensileStrainLimits As New AlertLevelLimits With {.IsActive = False}
        Public CompressiveStrainLimits As New AlertLevelLimits With {.IsActive = False}
        Public PullOutLimits As New AlertLevelLimits With {.IsActive = False}
        Public JointRotation As New AlertLevelLimits With {.IsActive = False}
        Public SettlementLimits As New AlertLevelLimits With {.IsActive = False}
        Public HorizontalDisplacement As New AlertLevelLimits With {.IsActive = False}
        ''' <summary>
        ''' All six limits are written even when inactive, under fixed element names. The pull-out
        ''' limit is written as "PulloutLimits", and ReadXML matches that same spelling.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "UtilityDamageProfileSet")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            '********************************************************************************
            w.WriteElementString("CAT", CAT)
            w.WriteElementString("Description", Description)
            ' The colour is stored as its ARGB integer and rebuilt with Color.FromArgb on read.
            w.WriteElementString("MyColor", MyColor.ToArgb)
            w.WriteElementString("PercentMin", PercentMin)
            w.WriteElementString("PercentMax", PercentMax)
            TensileStrainLimits.WriteToXML(w, "Opts", "TensileStrainLimits")
            CompressiveStrainLimits.WriteToXML(w, "Opts", "CompressiveStrainLimits")
            PullOutLimits.WriteToXML(w, "Opts", "PulloutLimits")
            JointRotation.WriteToXML(w, "Opts", "JointRotation")
            SettlementLimits.WriteToXML(w, "Opts", "SettlementLimits")
            HorizontalDisplacement.WriteToXML(w, "Opts", "HorizontalDisplacement")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Does not reset the set first; values are read into the existing limit objects. For a new
        ''' set, any limit whose element is missing therefore stays at its inactive default.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As XmlNodeList)
            For Each w As XmlNode In wl
                Select Case w.LocalName
                    Case "CAT"
                        CAT = w.InnerText
                    Case "Description"
                        Description = w.InnerText
                    Case "MyColor"
                        ' CInt throws if the stored text is not a whole number.
                        Dim argb As Integer = CInt(w.InnerText)
                        MyColor = Color.FromArgb(argb)
                    Case "PercentMin"
                        PercentMin = (w.InnerText)
                    Case "PercentMax"
                        PercentMax = (w.InnerText)
                    Case "TensileStrainLimits"
                        TensileStrainLimits.ReadXML(w.ChildNodes)
                    Case "CompressiveStrainLimits"
                        CompressiveStrainLimits.ReadXML(w.ChildNodes)
                    Case "PulloutLimits"
                        PullOutLimits.ReadXML(w.ChildNodes)
                    Case "JointRotation"
                        JointRotation.ReadXML(w.ChildNodes)
                    Case "SettlementLimits"
                        SettlementLimits.ReadXML(w.ChildNodes)
                    Case "HorizontalDisplacement"
                        HorizontalDisplacement.ReadXML(w.ChildNodes)

                End Select
            Next
        End Sub
        ''' <summary>
        ''' Only length-type limits are converted: pull-out, horizontal displacement and settlement,
        ''' all scaled by U.D with U.rD + 1 passed where DiamLim uses U.rD. Strain and rotation
        ''' limits are left unchanged.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByVal DoRound As Boolean)
            PullOutLimits.MultiplyVals(U.D, True, U.rD + 1)
            HorizontalDisplacement.MultiplyVals(U.D, True, U.rD + 1)
            SettlementLimits.MultiplyVals(U.D, True, U.rD + 1)
        End Sub
        ''' <summary>
        ''' ConditionPercent at 100 or above, or below 0, uses the limits as stored. A value in
        ''' between scales them: 60 gives a ratio of 0.6, so the CAT 2 tensile top of 0.00045 is
        ''' tested as 0.00027.
        ''' </summary>
        Public Function ReturnMaxCategory(ByRef StrainTension As Double, ByRef StrainComp As Double, ByRef TensionDX As Double, ByRef MyDZ As Double, ByRef MyDXY As Double, ByRef MyROT As Double, Optional ByRef ConditionPercent As Double = 100) As Double

            ReturnMaxCategory = 0

            If ConditionPercent >= 100 Or ConditionPercent < 0 Then
                ' The result starts at 0 and only rises through Math.Max. A -1 from an inactive or
                ' below-band limit therefore never lowers it, and the worst quantity decides the
                ' set's score.
                ReturnMaxCategory = Math.Max(ReturnMaxCategory, ReturnCatSimple(TensileStrainLimits, StrainTension))
                ReturnMaxCategory = Math.Max(ReturnMaxCategory, ReturnCatSimple(CompressiveStrainLimits, StrainComp))
                ReturnMaxCategory = Math.Max(ReturnMaxCategory, ReturnCatSimple(PullOutLimits, TensionDX))
                ReturnMaxCategory = Math.Max(ReturnMaxCategory, ReturnCatSimple(JointRotation, MyROT))
                ReturnMaxCategory = Math.Max(ReturnMaxCategory, ReturnCatSimple(SettlementLimits, MyDZ))
                ReturnMaxCategory = Math.Max(ReturnMaxCategory, ReturnCatSimple(HorizontalDisplacement, MyDXY))
            Else
                Dim ratio As Double = ConditionPercent / 100
                ReturnMaxCategory = Math.Max(ReturnMaxCategory, ReturnCatSimple(TensileStrainLimits, StrainTension, ratio))
                ReturnMaxCategory = Math.Max(ReturnMaxCategory, ReturnCatSimple(CompressiveStrainLimits, StrainComp, ratio))
                ReturnMaxCategory = Math.Max(ReturnMaxCategory, ReturnCatSimple(PullOutLimits, TensionDX, ratio))
                ReturnMaxCategory = Math.Max(ReturnMaxCategory, ReturnCatSimple(JointRotation, MyROT, ratio))
                ReturnMaxCategory = Math.Max(ReturnMaxCategory, ReturnCatSimple(SettlementLimits, MyDZ, ratio))
                ReturnMaxCategory = Math.Max(ReturnMaxCategory, ReturnCatSimple(HorizontalDisplacement, MyDXY, ratio))

            End If

        End Function
        ''' <summary>
        ''' Has three outcomes. Above the band's ValMax returns the full CAT, inside the band
        ''' returns CAT - 1 plus a ratio, and an inactive limit or a value under the band returns
        ''' -1.
        ''' </summary>
        Public Function ReturnCatSimple(ByRef ALT1 As AlertLevelLimits, ByRef valParam As Double) As Double
            'This function returns a CATEGORY
            If ALT1.IsActive Then
                ReturnCatSimple = -1
                ' Returning the full CAT for a value past this band's top lets a lower band report
                ' its whole category while a higher band handles the value.
                If valParam > ALT1.ValMax Then Return Me.CAT
                If ALT1.IsWithinLimits(valParam) Then
                    ' The ratio from ReturnRatioWithin is offset by CAT - 1. For CAT 3, a ratio of
                    ' 0.25 yields 2.25. Exit Function returns this just-assigned value, not the -1
                    ' at the end of the function.
                    ReturnCatSimple = Math.Max(ReturnCatSimple, ALT1.ReturnRatioWithin(valParam) + (CAT - 1))
                    Exit Function
                End If
            End If
            Return -1
        End Function
        ''' <summary>
        ''' Same logic as the overload above, but the upper limit, the in-band test and the ratio
        ''' all use limits scaled by AdjustFactor.
        ''' </summary>
        Public Function ReturnCatSimple(ByRef ALT1 As AlertLevelLimits, ByRef valParam As Double, ByRef AdjustFactor As Double) As Double
            'This function returns a CATEGORY
            If ALT1.IsActive Then
                ReturnCatSimple = -1
                If valParam > ALT1.ValMax * AdjustFactor Then Return Me.CAT
                If ALT1.IsWithinLimits(valParam, AdjustFactor) Then
                    ReturnCatSimple = Math.Max(ReturnCatSimple, ALT1.ReturnRatioWithin(valParam, AdjustFactor) + (CAT - 1))
                    Exit Function
                End If
            End If
            Return -1
        End Function
        ''' <summary>
        ''' Deep copy: each limit object is duplicated through its own Clone, so changing the copy's
        ''' limits leaves this set unchanged.
        ''' </summary>
        Public Function Clone() As UtilityDamageProfileSet
            Dim MyN As New UtilityDamageProfileSet
            MyN.CAT = CAT
            MyN.Description = Description
            MyN.MyColor = MyColor
            MyN.PercentMax = PercentMax
            MyN.PercentMin = PercentMin
            MyN.TensileStrainLimits = TensileStrainLimits.Clone
            MyN.CompressiveStrainLimits = CompressiveStrainLimits.Clone
            MyN.PullOutLimits = PullOutLimits.Clone
            MyN.JointRotation = JointRotation.Clone
            MyN.SettlementLimits = SettlementLimits.Clone
            MyN.HorizontalDisplacement = HorizontalDisplacement.Clone
            Return MyN
        End Function
        Public Sub IncreasePercentOfOtherSet(ByRef o1 As UtilityDamageProfileSet, Optional ByRef m As Double = 0.5)
            TensileStrainLimits.ValMax += o1.TensileStrainLimits.ValMax * m
            CompressiveStrainLimits.ValMax += CompressiveStrainLimits.ValMax * m
            PullOutLimits.ValMax += PullOutLimits.ValMax * m
            JointRotation.ValMax += JointRotation.ValMax * m
            SettlementLimits.ValMax += SettlementLimits.ValMax * m
            HorizontalDisplacement.ValMax += HorizontalDisplacement.ValMax * m
        End Sub


    End Class

    ''' <summary>
    ''' A repair-cost profile for one or more utility types, optionally restricted to a set of
    ''' materials. It maps a damage category, a diameter and a depth to a cost per unit length.
    ''' </summary>
    Public Class UtilityDamageCost
        Public NAME As String
        Public TAG As String
        ''' <summary>
        ''' Fallback cost per length, used by ReturnReplacementCost when the SizeCosts lookup finds
        ''' no value.
        ''' </summary>
        Public ReplacementCostPerUnitL As Double
        ''' <summary>
        ''' X is the pipe diameter and Y the cost per length. Diameters are converted by U.D in
        ''' ModifyUnits.
        ''' </summary>
        Public SizeCosts As New List(Of Dpoint)
        Public MinDamageCategoryForRepair As Double = 2.5
        Public MobilizationCostPerIncident As Double = 2500 '2012-$
        Public DisruptionCostMult As Double = 29
        Public DisruptionCost As Double
        Public RepairDelayDays As Double = 7
        ''' <summary>
        ''' X is the excavation depth and Y the cost per length. Depths are converted by U.L in
        ''' ModifyUnits.
        ''' </summary>
        Public ExcavationCost As New List(Of Dpoint)
        ''' <summary>
        ''' X is the damage category and Y the factor applied to the summed per-length cost.
        ''' </summary>
        Public VALS As New List(Of Dpoint) 'Damage ratio or category relationship to replacement proportion
        ''' <summary>
        ''' An empty MatTypes list accepts any material in ReturnApplicableProfileList, while
        ''' UtilityTypes must contain the queried utility code.
        ''' </summary>
        Public MatTypes As New List(Of Integer)
        Public UtilityTypes As New List(Of Integer)
        Public Const UTILITY_NOT_DEFINED As Integer = 0
        Public Const UTILITY_GAS As Integer = 1
        Public Const UTILITY_WATER As Integer = 2
        Public Const UTILITY_SEWER As Integer = 3
        Public Const UTILITY_ELECTRICAL As Integer = 4
        Public Const UTILITY_COMMUNICATION As Integer = 5
        Public Const UTILITY_OTHER As Integer = 6
        ''' <summary>
        ''' A separate counter from the classification one, producing tags such as "UTDC_1". It is
        ''' persisted through WriteXMLlist and ReadXMLlist.
        ''' </summary>
        Public Shared COUNTERNEXTITEM As Integer = 0
        ''' <summary>
        ''' False skips tag issue, for loading and cloning, where TAG is assigned afterwards.
        ''' </summary>
        Public Sub New(ByVal OptSetNextTag As Boolean)
            If OptSetNextTag Then TAG = GetNextTag()
        End Sub

        Public Shared Function GetNextTag() As String
            COUNTERNEXTITEM += 1
            Return "UTDC_" & COUNTERNEXTITEM

        End Function
        ''' <summary>
        ''' Returns the first entry whose TAG matches, or Nothing for a Nothing list, an empty list
        ''' or no match.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef L As List(Of UtilityDamageCost), ByRef TAG_TO_MATCH As String) As UtilityDamageCost
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            For Each E As UtilityDamageCost In L
                If E.TAG = TAG_TO_MATCH Then Return E
            Next
            Return Nothing


        End Function
        ''' <summary>
        ''' Zero-based position of the first match, counted over the whole list; -1 otherwise.
        ''' </summary>
        Public Shared Function ReturnIndexFromTag(ByRef L As List(Of UtilityDamageCost), ByRef TAG_TO_MATCH As String) As Integer
            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            Dim n As Integer = -1
            For Each E As UtilityDamageCost In L
                n = n + 1
                If E.TAG = TAG_TO_MATCH Then Return n
            Next
            Return -1

        End Function
        ''' <summary>
        ''' Copies every field, rebuilds the point lists through CloneDpointList, and copies the
        ''' integer lists into the new object's own lists. TAG is kept, not reissued.
        ''' </summary>
        Public Function Clone() As UtilityDamageCost
            Dim MyN As New UtilityDamageCost(False)
            MyN.NAME = NAME
            MyN.TAG = TAG
            MyN.ReplacementCostPerUnitL = ReplacementCostPerUnitL
            MyN.MinDamageCategoryForRepair = MinDamageCategoryForRepair
            MyN.MobilizationCostPerIncident = MobilizationCostPerIncident
            MyN.DisruptionCostMult = DisruptionCostMult
            MyN.DisruptionCost = DisruptionCost
            MyN.RepairDelayDays = RepairDelayDays
            MyN.SizeCosts = CloneDpointList(SizeCosts)
            MyN.ExcavationCost = CloneDpointList(ExcavationCost)
            MyN.VALS = CloneDpointList(VALS)
            MyN.MatTypes.AddRange(Me.MatTypes)
            MyN.UtilityTypes.AddRange(Me.UtilityTypes)
            Return MyN

        End Function
        ''' <summary>
        ''' Builds a new list holding a new Dpoint for each element, with X and Y copied. A Nothing
        ''' input returns Nothing, not an empty list.
        ''' </summary>
        Public Function CloneDpointList(ByRef L As List(Of Dpoint)) As List(Of Dpoint)
            If L Is Nothing Then Return Nothing
            CloneDpointList = New List(Of Dpoint)
            For Each E As Dpoint In L
                CloneDpointList.Add(New Dpoint With {.X = E.X, .Y = E.Y})
            Next

        End Function
        ''' <summary>
        ''' Clears VALS, then maps category 0 to 0, 1 to 0.05, 2 to 0.35, 3 to 1 (the full
        ''' per-length cost) and 100 to 4.
        ''' </summary>
        Public Sub SetDefaultReplacementProf()
            VALS.Clear()
            VALS.Add(New Dpoint With {.X = 0, .Y = 0})
            VALS.Add(New Dpoint With {.X = 1, .Y = 0.05})
            VALS.Add(New Dpoint With {.X = 2, .Y = 0.35})
            VALS.Add(New Dpoint With {.X = 3, .Y = 1})
            VALS.Add(New Dpoint With {.X = 100, .Y = 4})

        End Sub
        ''' <summary>
        ''' Looks the category up in VALS through Find_VALatX and returns 0 when the lookup reports
        ''' failure.
        ''' </summary>
        Public Function ReturnDamagePercentAtCategory(ByRef MyCAT As Double) As Double
            Dim DMGPER As Double
            If Find_VALatX(VALS, MyCAT, DMGPER, 0) Then Return DMGPER
            Return 0

        End Function
        ''' <summary>
        ''' Builds four profiles: gas, water, sewer, and electrical with communication. Each default
        ''' routine converts its own units, so this list needs no further conversion. The call
        ''' consumes four UTDC tags.
        ''' </summary>
        Public Shared Function GenerateDefaultList(ByRef MyI As ProjectInformation) As List(Of UtilityDamageCost)
            Dim R As New List(Of UtilityDamageCost)
            Dim TEMP As New UtilityDamageCost(True)
            TEMP.SetDefaultGasLine(MyI)
            R.Add(TEMP)

            Dim TEMP1 As New UtilityDamageCost(True)
            TEMP1.SetDefaultWaterLine(MyI)
            R.Add(TEMP1)

            Dim TEMP2 As New UtilityDamageCost(True)
            TEMP2.SetDefaultSewerLine(MyI)
            R.Add(TEMP2)

            Dim TEMP3 As New UtilityDamageCost(True)
            TEMP3.SetDefaultElectricTeleLine(MyI)
            R.Add(TEMP3)

            Return R
        End Function
        ''' <summary>
        ''' No material restriction, since MatTypes is cleared, and only the sewer utility code is
        ''' accepted. The size table comes from SetSizeCostProfsSewer.
        ''' </summary>
        Public Sub SetDefaultSewerLine(ByRef MyI As ProjectInformation)
            Me.NAME = "Sewer replacement profile"
            ReplacementCostPerUnitL = 200 '$/lineal-foot
            DisruptionCost = 10 '$/replacement lf/road ln ft
            SetDefaultReplacementProf()
            SetExcavationCost(MyI)
            SetSizeCostProfsSewer(MyI)

            MatTypes.Clear()
            UtilityTypes.Clear()
            UtilityTypes.Add(UTILITY_SEWER)


            ' Conversion runs last because ModifyUnits rescales the X values of tables already
            ' filled. A table added after this point would stay in the default units.
            If MyI.UnitSystem <> 1 Then
                Dim U As New UnitConversion
                U = MOD_UnitConversions.DetermineUnitConvertor(1, MyI.UnitSystem)
                ModifyUnits(U, True)
            End If

        End Sub
        ''' <summary>
        ''' MatTypes is not cleared here; on a freshly constructed object it is empty, so any
        ''' material is accepted.
        ''' </summary>
        Public Sub SetDefaultWaterLine(ByRef MyI As ProjectInformation)
            Me.NAME = "Water line profile"
            Me.ReplacementCostPerUnitL = 50 '$/lineal-foot
            DisruptionCost = 10 '$/replacement lf/road ln ft
            SetDefaultReplacementProf()
            SetExcavationCost(MyI)
            SetSizeCostProfsWaterLine(MyI)
            UtilityTypes.Clear()
            UtilityTypes.Add(UTILITY_WATER)


            If MyI.UnitSystem <> 1 Then
                Dim U As New UnitConversion
                U = MOD_UnitConversions.DetermineUnitConvertor(1, MyI.UnitSystem)
                ModifyUnits(U, True)
            End If


        End Sub
        ''' <summary>
        ''' SizeCosts is emptied, so ReturnReplacementCost always uses the fallback of 25 per
        ''' length. Both the communication and electrical codes are accepted.
        ''' </summary>
        Public Sub SetDefaultElectricTeleLine(ByRef MyI As ProjectInformation)
            Me.NAME = "Electrical-telecommunications"
            Me.ReplacementCostPerUnitL = 25 '$/lineal-foot
            DisruptionCost = 29 '$/replacement lf/road ln ft
            SetDefaultReplacementProf()
            SetExcavationCost(MyI)
            SizeCosts.Clear()
            UtilityTypes.Clear()
            UtilityTypes.Add(UTILITY_COMMUNICATION)
            UtilityTypes.Add(UTILITY_ELECTRICAL)


            If MyI.UnitSystem <> 1 Then
                Dim U As New UnitConversion
                U = MOD_UnitConversions.DetermineUnitConvertor(1, MyI.UnitSystem)
                ModifyUnits(U, True)
            End If


        End Sub
        ''' <summary>
        ''' No size table is filled, so on a new object the diameter cost falls back to 200 per
        ''' length. Mobilization and repair delay get larger values than the class defaults.
        ''' </summary>
        Public Sub SetDefaultGasLine(ByRef MyI As ProjectInformation)
            Me.NAME = "Gas line profile"
            Me.ReplacementCostPerUnitL = 200 '$/lineal-foot
            DisruptionCost = 50 '$/replacement lf/road ln ft
            RepairDelayDays = 45 'days
            SetDefaultReplacementProf()
            SetExcavationCost(MyI)
            MatTypes.Clear()
            UtilityTypes.Clear()
            UtilityTypes.Add(UTILITY_GAS)
            MobilizationCostPerIncident = 3500


            If MyI.UnitSystem <> 1 Then
                Dim U As New UnitConversion
                U = MOD_UnitConversions.DetermineUnitConvertor(1, MyI.UnitSystem)
                ModifyUnits(U, True)
            End If


        End Sub
        ''' <summary>
        ''' Pairs diameter with total cost per length in the default unit system. The cost is flat
        ''' at 30 up to diameter 4 and then rises to 300 at 48.
        ''' </summary>
        Public Sub SetSizeCostProfsWaterLine(ByRef MyI As ProjectInformation)
            'add the cost of the labor to excavate and remove old pipe and replace with new pipe,
            'backfill with new trench, (include 20% contingency)
            'Break ground time
            SizeCosts.Clear()
            'Total cost: labor and materials (pipe costs)
            SizeCosts.Add(New Dpoint With {.X = 0, .Y = 30})
            SizeCosts.Add(New Dpoint With {.X = 4, .Y = 30})
            SizeCosts.Add(New Dpoint With {.X = 6, .Y = 38}) 'this is for small diam water lines lines
            SizeCosts.Add(New Dpoint With {.X = 8, .Y = 46})
            SizeCosts.Add(New Dpoint With {.X = 10, .Y = 54})
            SizeCosts.Add(New Dpoint With {.X = 12, .Y = 65})
            SizeCosts.Add(New Dpoint With {.X = 16, .Y = 85})
            SizeCosts.Add(New Dpoint With {.X = 24, .Y = 120})
            SizeCosts.Add(New Dpoint With {.X = 36, .Y = 185})
            SizeCosts.Add(New Dpoint With {.X = 42, .Y = 225})
            SizeCosts.Add(New Dpoint With {.X = 48, .Y = 300})

        End Sub
        ''' <summary>
        ''' Pairs depth with cost per length, from 10 at depth 0 to 50 at depth 20.
        ''' </summary>
        Public Sub SetExcavationCost(ByRef MyI As ProjectInformation)
            ' Based on paper by Ruocco, G (2019) — Sewer System Renovation: Costs’ Effectiveness Assessment
            ExcavationCost.Clear()
            ExcavationCost.Add(New Dpoint With {.X = 0, .Y = 10}) '$/line foot'
            ExcavationCost.Add(New Dpoint With {.X = 4, .Y = 15})
            ExcavationCost.Add(New Dpoint With {.X = 8, .Y = 20})
            ExcavationCost.Add(New Dpoint With {.X = 10, .Y = 30})
            ExcavationCost.Add(New Dpoint With {.X = 20, .Y = 50})
        End Sub
        ''' <summary>
        ''' Sewer size table in default units, from 35 at small diameters to 525 at 66.
        ''' </summary>
        Public Sub SetSizeCostProfsSewer(ByRef MyI As ProjectInformation)
            SizeCosts.Clear()


            'Total cost: labor and materials (pipe costs)
            'data  from Yunovich et al (2016) 2016-06-13.NISTIR_8134_sewer_pipe_cost_models.xlsx.  
            SizeCosts.Add(New Dpoint With {.X = 0, .Y = 35}) 'this is for small diam sewer lines
            SizeCosts.Add(New Dpoint With {.X = 6, .Y = 35})
            SizeCosts.Add(New Dpoint With {.X = 8, .Y = 40})
            SizeCosts.Add(New Dpoint With {.X = 10, .Y = 45})
            SizeCosts.Add(New Dpoint With {.X = 12, .Y = 51})
            SizeCosts.Add(New Dpoint With {.X = 16, .Y = 100})
            SizeCosts.Add(New Dpoint With {.X = 24, .Y = 155})
            SizeCosts.Add(New Dpoint With {.X = 36, .Y = 250})
            SizeCosts.Add(New Dpoint With {.X = 42, .Y = 300})
            SizeCosts.Add(New Dpoint With {.X = 48, .Y = 380})
            SizeCosts.Add(New Dpoint With {.X = 60, .Y = 510})
            SizeCosts.Add(New Dpoint With {.X = 66, .Y = 525})

        End Sub
        '**************************************************************************************************************************
        Public Sub ModifyUnits(ByRef Utemp As UnitConversion, ByVal DoRound As Boolean)
            ' This is a cost per length, so it is divided by the length factor: with U.L = 2, a
            ' value of 50 becomes 25. It is then rounded to cents when DoRound is set.
            ReplacementCostPerUnitL = ReplacementCostPerUnitL * (1 / Utemp.L)
            If DoRound Then ReplacementCostPerUnitL = Math.Round(ReplacementCostPerUnitL, 2)
            ' The depth axis is scaled by the length factor and the diameter axis by the diameter
            ' factor. The cost values on Y are not changed here.
            MultiplyX(ExcavationCost, Utemp.L)
            MultiplyX(SizeCosts, Utemp.D)
        End Sub
        ''' <summary>
        ''' Rewrites each point's X as X times m, rounded to three decimals, in place.
        ''' </summary>
        Public Sub MultiplyX(ByRef l As List(Of Dpoint), ByVal m As Double)
            ' Dpoint is a structure, so each point is copied out, scaled and stored back.
            For iX As Integer = 0 To l.Count - 1
                Dim pt As Dpoint = l(iX)
                pt.X = Math.Round(pt.X * m, 3)
                l(iX) = pt
            Next
        End Sub
        Public Sub MultiplyY(ByRef l As List(Of Dpoint), ByRef m As Double)
            For Each E As Dpoint In l
                E.Y *= m
            Next
        End Sub
        ''' <summary>
        ''' Writes the counter, then each non-Nothing entry with zero-based IDs. A Nothing entry
        ''' still uses up its index, so written IDs can skip a number.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of UtilityDamageCost), ByRef ID As String, Optional ByRef GENNAME As String = "UtilityDamageCostList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("CounterNextItem", COUNTERNEXTITEM)
            '********************************************************************************
            Dim n As Integer = -1
            '********************************************************************************
            If L Is Nothing Then GoTo NXT
            For Each E As UtilityDamageCost In L
                n = n + 1
                If E Is Nothing = True Then
                Else
                    '********************************************************************************
                    E.WriteToXML(w, n, "UtilityDamageCost")
                End If
            Next
NXT:
            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Replaces the caller's list variable. Unlike the classification reader, it does not reset
        ''' the counter, which changes only when a CounterNextItem element is present.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of UtilityDamageCost))
            L = New List(Of UtilityDamageCost)

            For Each w As XmlNode In wn
                Select Case w.LocalName
                    Case "CounterNextItem"
                        COUNTERNEXTITEM = w.InnerText
                    Case "UtilityDamageCost"
                        Dim z As New UtilityDamageCost(False)
                        z.ReadXML(w.ChildNodes)
                        L.Add(z)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Writes scalar fields by name, then the three point lists and two integer lists through
        ''' the shared helpers. ReadXML expects these same element names.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "UtilityDamageCost")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            '********************************************************************************
            w.WriteElementString("Name", NAME)
            w.WriteElementString("TAG", TAG)
            w.WriteElementString("ReplacementCostPerUnitL", ReplacementCostPerUnitL)
            w.WriteElementString("MinDamageCategoryForRepair", MinDamageCategoryForRepair)
            w.WriteElementString("MobilizationCostPerIncident", MobilizationCostPerIncident)
            w.WriteElementString("DisruptionCostMult", DisruptionCostMult)
            w.WriteElementString("DisruptionCost", DisruptionCost)
            w.WriteElementString("RepairDelayDays", RepairDelayDays)
            '******************
            WriteDpointListToXML(w, Me.SizeCosts, "SizeCosts", "List")
            WriteDpointListToXML(w, Me.ExcavationCost, "ExcavationCost", "List")
            WriteDpointListToXML(w, Me.VALS, "VALS", "List")
            WriteIntegerListToXML(w, "MatTypes", Me.MatTypes, "List")
            WriteIntegerListToXML(w, "UtilityTypes", Me.UtilityTypes, "List")
            '******************
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Matches elements by local name in any order; numeric fields go through CDbl, which
        ''' throws on non-numeric text. Fields whose element is absent keep their current values.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each w As XmlNode In wn
                Select Case w.LocalName
                    Case "Name"
                        NAME = w.InnerText
                    Case "TAG"
                        TAG = w.InnerText
                    Case "ReplacementCostPerUnitL"
                        ReplacementCostPerUnitL = CDbl(w.InnerText)
                    Case "MinDamageCategoryForRepair"
                        MinDamageCategoryForRepair = CDbl(w.InnerText)
                    Case "MobilizationCostPerIncident"
                        MobilizationCostPerIncident = CDbl(w.InnerText)
                    Case "DisruptionCostMult"
                        DisruptionCostMult = CDbl(w.InnerText)
                    Case "DisruptionCost"
                        DisruptionCost = CDbl(w.InnerText)
                    Case "RepairDelayDays"
                        RepairDelayDays = CDbl(w.InnerText)
                    Case "SizeCosts"
                        ReadDpointListFromXML(w, Me.SizeCosts)
                    Case "ExcavationCost"
                        ReadDpointListFromXML(w, Me.ExcavationCost)
                    Case "VALS"
                        ReadDpointListFromXML(w, Me.VALS)
                    Case "MatTypes"
                        ReadIntegerListFromXML(w, Me.MatTypes)
                    Case "UtilityTypes"
                        ReadIntegerListFromXML(w, Me.UtilityTypes)

                End Select
            Next
        End Sub
        ''' <summary>
        ''' Adds the size cost and the depth cost, then scales the sum by the VALS factor for the
        ''' category. Water example, if the lookups return the table values at these points:
        ''' diameter 8 gives 46 and depth 4 gives 15, so the sum is 61. Category 2 has a factor of
        ''' 0.35, giving 21.35 per length.
        ''' </summary>
        Public Function ReturnReplacementCost(ByRef DiamDX As Double, ByRef MyDepth As Double, ByRef CategValue As Double) As Double
            'DiamDX is in the same units as the project units
            'Depth is in the same units as the project
            'CategValue is the damage category #
            'ReplacementCostPerUnit is in dollars per length

            Dim RPerLength As Double
            Dim DiamCost As Double 'cost per length that is dependent on diameter
            Dim CostExcav As Double 'cost per length that is dependent on excavation depth
            Dim PercentOfPipeDam As Double 'percent of the total cost based on the damage category to the pipe
            ' A category of zero or below means no repair, so 0 is returned before any lookup.
            If CategValue <= 0 Then Return 0
            ' The fallback covers profiles with no size table, such as gas and electrical, as well
            ' as any diameter the lookup cannot resolve.
            If Find_VALatX(SizeCosts, DiamDX, DiamCost, 0) = False Then DiamCost = ReplacementCostPerUnitL
            ' The lookup's success flag is ignored; when it fails, CostExcav keeps the 0 that VB
            ' gives a new Double local, and no excavation cost is added.
            Find_VALatX(ExcavationCost, MyDepth, CostExcav, 0)
            RPerLength = DiamCost + CostExcav
            ' When no factor can be found for the category, the whole cost becomes 0 rather than
            ' the unscaled sum.
            If Find_VALatX(VALS, CategValue, PercentOfPipeDam, 0) Then
                RPerLength *= PercentOfPipeDam
            Else
                RPerLength = 0

            End If
            Return RPerLength
        End Function
        ''' <summary>
        ''' Keeps profiles whose UtilityTypes contains the queried code and whose MatTypes is either
        ''' empty or contains the queried material. Example: the gas default has empty MatTypes and
        ''' utility code 1, so it matches any material queried with utility 1.
        ''' </summary>
        Public Shared Function ReturnApplicableProfileList(ByRef L As List(Of UtilityDamageCost), ByRef MAT_TYPE_TO_MATCH As Integer, ByRef UTIL_TYPE_TO_MATCH As Integer) As List(Of UtilityDamageCost)
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            ReturnApplicableProfileList = New List(Of UtilityDamageCost)
            For Each dmgp In L
                If dmgp.MatTypes.Count > 0 Then
                    If Not dmgp.MatTypes.Contains(MAT_TYPE_TO_MATCH) Then Continue For
                End If

                If dmgp.UtilityTypes.Contains(UTIL_TYPE_TO_MATCH) = False Then Continue For

                ReturnApplicableProfileList.Add(dmgp)
            Next dmgp
            ' Returns Nothing, never an empty list, when the input is Nothing or empty or nothing
            ' matches. Callers must test for Nothing rather than check Count.
            If ReturnApplicableProfileList.Count = 0 Then Return Nothing
        End Function
    End Class
End Module
End Namespace
