' Raises standard warnings for a design section's walls by checking stage geometry, wall friction
' settings, earth and resisting pressure methods, and water levels. Each routine reads a value
' from the section or stage, tests it against a template warning in STW with CompareToValue, and
' when it passes, appends a copy to W through AddFromStandardWarning. The copy is tagged with the
' section index, wall index and stage numbers. Templates are picked by fixed positions in STW, so
' STW must hold entries up to at least position 99. The routines share no state beyond the lists
' passed in.
Namespace DEEPEX2014
Partial Module MOD_Warnings


    ''' <summary>
    ''' For each stage, measures the height between the lowest and highest of three levels: the wall
    ''' top, the last point of the left surface, and the first point of the right surface. The
    ''' height is checked against warning 25 only when no support on that wall is active at that
    ''' stage. The whole loop sits in one Try whose Catch is empty, so an exception at any stage
    ''' ends the checks for all later stages without a message.
    ''' </summary>
    Public Sub Warnings_Cantilever(ByRef DS As DesignSection, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef DS_Index As Integer)
        'see also item_drawmain(list)
        'see also stage_load() wall design earth loads

        ' Called from WarningsWorkRing() only
        ' See also DesignSectionClass.DesignSection.Load_DrivingEarthPressure_SurcIntensity
        'CRACK APPENDING WARNING TO LIST

        'to the user to consider this left wall value of ... carefully..

        Dim MyN As Integer
        ' Supports.Count - 1 is the last support index; an empty support list gives -1, so the
        ' support search below is skipped.
        Dim NumSupports As Integer = DS.Supports.Count - 1
        Try 'for cantilever wall
            Dim i As Integer
            Dim Uret As Integer
            Dim CanThis As Double, Coret As Double, HtDev As Double 'top and bot elev and ht
            ' GetNumberOfStages is used as an inclusive upper bound, so stage indices run from 0
            ' to that value.
            For MyN = 0 To DS.GetNumberOfStages
                Uret = DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)

                ' Example: left surface ends at Y=10, right surface starts at Y=4, wall top is 10.
                ' The maximum is 10, the minimum is 4, so HtDev is 6.
                CanThis = Math.Max(DS.Staging(0).S(MyN).SurfaceL(Uret).Y, DS.Staging(0).S(MyN).SurfaceR(0).Y)
                CanThis = Math.Max(CanThis, DS.Staging(0).MyWall.Top)
                Coret = Math.Min(DS.Staging(0).S(MyN).SurfaceL(Uret).Y, DS.Staging(0).S(MyN).SurfaceR(0).Y)
                Coret = Math.Min(Coret, DS.Staging(0).MyWall.Top)
                HtDev = CanThis - Coret
                ' The maximum of three values is never below their minimum, so this keeps HtDev at
                ' zero or above.
                HtDev = Math.Max(HtDev, 0)
                Dim IsCantilevered As Boolean = False
                If NumSupports < 0 Then
                    IsCantilevered = False
                Else
                    For i = 0 To NumSupports
                        ' A support counts for the first wall if either of its ends is attached to
                        ' wall index 0.
                        If DS.Supports(i).WallIndex = 0 Or DS.Supports(i).WallIndexEnd = 0 Then ' for walls
                            If DS.Supports(i).IsActive(MyN) = True Then 'for active supports at every stage
                                IsCantilevered = True
                                ' Finding one active support jumps past the warning for this wall,
                                ' so warning 25 is raised only for stages where this wall has no
                                ' active support.
                                GoTo GoodStuff1
                            End If
                        End If
                    Next
                    IsCantilevered = False
                End If
                Dim Uninher As Double = HtDev
                i = 25
                If STW(i).CompareToValue(STW(i), Uninher) Then
                    Call STW(i).AddFromStandardWarning(W, STW(i), DS_Index, 0, MyN, MyN, "", Uninher, " (1st wall)")
                End If
GoodStuff1:

                ' Without a right wall, only the first wall is checked for this stage.
                If DS.UseRightWall = False Then GoTo GoodStuff2

                ' Repeats the same height measure using Staging(1), the second wall's staging.
                Uret = DS.Staging(1).S(MyN).SurfaceL.GetUpperBound(0)
                CanThis = Math.Max(DS.Staging(1).S(MyN).SurfaceL(Uret).Y, DS.Staging(1).S(MyN).SurfaceR(0).Y)
                CanThis = Math.Max(CanThis, DS.Staging(1).MyWall.Top)
                Coret = Math.Min(DS.Staging(1).S(MyN).SurfaceL(Uret).Y, DS.Staging(1).S(MyN).SurfaceR(0).Y)
                Coret = Math.Min(Coret, DS.Staging(1).MyWall.Top)
                HtDev = CanThis - Coret
                HtDev = Math.Max(HtDev, 0)
                IsCantilevered = False
                If NumSupports < 0 Then
                    IsCantilevered = False
                Else
                    For i = 0 To NumSupports
                        ' Looks only at supports that have an end attached to wall index 1.
                        If DS.Supports(i).WallIndex = 1 Or DS.Supports(i).WallIndexEnd = 1 Then ' for walls
                            If DS.Supports(i).IsActive(MyN) = True Then 'for active supports at every stage
                                IsCantilevered = True
                                GoTo GoodStuff2
                            End If
                        End If

                    Next
                    IsCantilevered = False
                End If
                Uninher = HtDev
                i = 25
                If STW(MyN).CompareToValue(STW(i), Uninher) Then
                    Call STW(i).AddFromStandardWarning(W, STW(i), DS_Index, 1, MyN, MyN, " (Right Wall)", Uninher, " (2nd wall)")
                End If
GoodStuff2:
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads the first wall's friction setting. Type 1 uses DFRP and warning 17; type 2 uses DFR
    ''' and warning 18. A non-zero value that passes the check raises the warning once. The same
    ''' warning is then raised again for every stage whose UseWallFRP flag is set. The right wall
    ''' repeats this when UseRightWall is true.
    ''' </summary>
    Public Sub Warnings_WallFriction(ByRef DS As DesignSection, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef DS_Index As Integer)
        ' Called from WarningsWorkRing() only
        ' See also DesignSectionClass.DesignSection.Load_DrivingEarthPressure_SurcIntensity
        'CRACK APPENDING WARNING TO LIST
        Dim aa As Integer
        ' Holds the friction value that was checked, so the per-stage warnings report the same
        ' value as the wall-level warning.
        Dim Uninher As Double
        ' Remembers which template (17 or 18) raised the wall-level warning, so the per-stage loop
        ' reuses it.
        Dim Dumbbrit As Integer

        Dim UsingWallFrictionR As Boolean = False
        Dim UsingWallFrictionL As Boolean = False

        ' Type 0 and any other type raise nothing, which leaves UsingWallFrictionL False and so
        ' also suppresses the per-stage warnings.
        Select Case DS.Staging(0).MyWall.DFrictionType
            Case 0
                'nothing
            Case 1
                If DS.Staging(0).MyWall.DFRP <> 0 Then
                    Uninher = DS.Staging(0).MyWall.DFRP
                    aa = 17
                    If STW(aa).CompareToValue(STW(aa), Uninher) = True Then
                        Dumbbrit = aa
                        ' Passes -1 as the first stage argument for this wall-level entry, where
                        ' the per-stage calls below pass the stage number.
                        Call STW(aa).AddFromStandardWarning(W, STW(aa), DS_Index, 0, -1, 0, " (1st Wall)", Uninher, " (1st Wall)")
                        UsingWallFrictionL = True
                    Else : End If
                End If
            Case 2
                If DS.Staging(0).MyWall.DFR <> 0 Then
                    Uninher = DS.Staging(0).MyWall.DFR
                    aa = 18
                    If STW(aa).CompareToValue(STW(aa), Uninher) = True Then
                        Dumbbrit = aa
                        Call STW(aa).AddFromStandardWarning(W, STW(aa), DS_Index, 0, -1, 0, " (Left Wall)", Uninher, " (1st Wall)")
                        UsingWallFrictionL = True
                    Else : End If
                End If
        End Select

        For aa = 0 To DS.GetNumberOfStages
            ' Per-stage warnings need both the stage flag and a wall-level warning already raised
            ' on this wall.
            If DS.Staging(0).S(aa).UseWallFRP = True And UsingWallFrictionL = True Then
                Call STW(Dumbbrit).AddFromStandardWarning(W, STW(Dumbbrit), DS_Index, 0, aa, aa, " (Passive Wall Friction Left Wall)", Uninher, " (1st Wall)")
            End If
        Next

        ' Skips the right-wall checks entirely when the section has a single wall.
        If DS.UseRightWall = False Then GoTo DONE_Warnings_WallFriction


        Select Case DS.Staging(1).MyWall.DFrictionType
            Case 0
                'nothing
            Case 1
                If DS.Staging(1).MyWall.DFRP <> 0 Then
                    Uninher = DS.Staging(1).MyWall.DFRP
                    aa = 17
                    If STW(aa).CompareToValue(STW(aa), Uninher) = True Then
                        Call STW(aa).AddFromStandardWarning(W, STW(aa), DS_Index, 1, -1, 1, " (Right Wall)", Uninher, " (Right Wall)")
                        UsingWallFrictionR = True
                        Dumbbrit = aa
                    Else : End If
                End If
            Case 2
                If DS.Staging(1).MyWall.DFR <> 0 Then
                    Uninher = DS.Staging(1).MyWall.DFR
                    aa = 18
                    If STW(aa).CompareToValue(STW(aa), Uninher) = True Then
                        Dumbbrit = 18
                        Call STW(aa).AddFromStandardWarning(W, STW(aa), DS_Index, 1, -1, 1, " (Right Wall)", Uninher, " (Right Wall)")
                        UsingWallFrictionR = True
                    Else : End If
                End If
        End Select

        For aa = 0 To DS.GetNumberOfStages
            ' Uninher and Dumbbrit were set in the right-wall Select whenever UsingWallFrictionR
            ' is True, so no left-wall values reach this point.
            If DS.Staging(1).S(aa).UseWallFRP = True And UsingWallFrictionR = True Then
                Call STW(Dumbbrit).AddFromStandardWarning(W, STW(Dumbbrit), DS_Index, 1, aa, aa, " (Passive Wall Friction Right Wall)", Uninher, " (Right Wall)")
            End If
        Next
DONE_Warnings_WallFriction:
    End Sub

    ''' <summary>
    ''' Checks one stage's pressure assumptions. Driving-pressure method 3 tests Coulomb multipliers
    ''' against warnings 53-56 and 59. Method 6 tests warnings 57 and 58 and may add 59. Method 1
    ''' always adds 61. Method 4 adds nothing. Any other method adds 60 when the first wall has an
    ''' active support at this stage. Separate checks then cover below-grade pressures,
    ''' resisting-pressure methods and cantilever beam analysis.
    ''' </summary>
    Public Sub Warnings_ClassicalAssumptions(ByRef MyN As Integer, ByRef ST As Stage, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef DS_Index As Integer, ByRef Windex As Integer, ByRef DS As DesignSection)
        'see also item_drawmain(list)

        ' Called from WarningsWork() only.  aka the 'check map' function
        ' See also DesignSectionClass.DesignSection.Load_DrivingEarthPressure_SurcIntensity
        'CRACK APPENDING WARNING TO LIST
        Dim WallLocationString As String
        ' The label comes from nWINDEX: 0 gives left, 1 gives right, a negative value gives both,
        ' and any other value gives a numbered wall. Windex is what is passed to the warning
        ' itself.
        If nWINDEX = 0 Then
            WallLocationString = " (left wall)"
        ElseIf nWINDEX = 1 Then
            WallLocationString = " (right wall)"
        ElseIf nWINDEX < 0 Then
            WallLocationString = " (both walls)"
        Else
            WallLocationString = " (wall " & nWINDEX & ")"
        End If

        Dim indx As Integer
        ' Declared as Object so it can carry either a numeric multiplier or a text label into the
        ' warning.
        Dim Dumb As Object

        'PRESSURE VARIABLE
        If ST.Drive_PressureMethod = 3 Then
            'coulomb static ka
            indx = 53
            Dumb = ST.Drive_Ka_Mult
            If STW(indx).CompareToValue(STW(indx), Dumb) Then
                Call STW(indx).AddFromStandardWarning(W, STW(indx), DS_Index, Windex, MyN, MyN, WallLocationString, Dumb, WallLocationString)
            End If
            'coulomb pseudo static ka
            indx = 54
            Dumb = ST.Drive_Ka_Mult
            If STW(indx).CompareToValue(STW(indx), Dumb) Then
                Call STW(indx).AddFromStandardWarning(W, STW(indx), DS_Index, Windex, MyN, MyN, WallLocationString, Dumb, WallLocationString)
            End If
            'coulomb pseudo static ka
            indx = 55
            Dumb = ST.Drive_Ka_Htri
            If STW(indx).CompareToValue(STW(indx), Dumb) Then
                Call STW(indx).AddFromStandardWarning(W, STW(indx), DS_Index, Windex, MyN, MyN, WallLocationString, Dumb, WallLocationString)
            End If
            'coulomb pseudo static ka b
            indx = 56
            Dumb = ST.Drive_Ka_HtriBot
            If STW(indx).CompareToValue(STW(indx), Dumb) Then
                Call STW(indx).AddFromStandardWarning(W, STW(indx), DS_Index, Windex, MyN, MyN, WallLocationString, Dumb, WallLocationString)
            End If
            'coulomb dyn ka b
            indx = 59
            Dumb = ST.Drive_Ka_HtriBot
            If STW(indx).CompareToValue(STW(indx), Dumb) Then
                Call STW(indx).AddFromStandardWarning(W, STW(indx), DS_Index, Windex, MyN, MyN, WallLocationString, Dumb, WallLocationString)
            End If
        ElseIf ST.Drive_PressureMethod = 6 Then
            'Envelopes of Rankine, Point Load
            indx = 57
            Dumb = ST.Drive_Ka_Mult
            If STW(indx).CompareToValue(STW(indx), Dumb) Then
                Call STW(indx).AddFromStandardWarning(W, STW(indx), DS_Index, Windex, MyN, MyN, WallLocationString, Dumb, WallLocationString)
            End If
            'Envelopes of Rankine
            indx = 58
            Dumb = ST.Drive_Ka_Mult
            If STW(indx).CompareToValue(STW(indx), Dumb) Then
                Call STW(indx).AddFromStandardWarning(W, STW(indx), DS_Index, Windex, MyN, MyN, WallLocationString, Dumb, WallLocationString)
            End If
            If Not ST.Use50PerCentLimitStiffProfiles Then 'not activated
                Dumb = 0
                indx = 59
                ' Added without a value test whenever the 50 percent limit stiff profiles option
                ' is off, reporting 0.
                Call STW(indx).AddFromStandardWarning(W, STW(indx), DS_Index, Windex, MyN, MyN, WallLocationString, Dumb, WallLocationString)
            End If
        ElseIf ST.Drive_PressureMethod = 1 Then
            'Envelopes of Rankine
            indx = 61
            Dumb = "Ko"
            ' Added for every stage that uses method 1, with the text "Ko" as its value.
            Call STW(indx).AddFromStandardWarning(W, STW(indx), DS_Index, Windex, MyN, MyN, WallLocationString, Dumb, WallLocationString)
        ElseIf ST.Drive_PressureMethod = 4 Then
            'not any warning gen here.. Load_DrivingEarthPressure_SurcIntensity
        Else
            Dim CantileverExists As Boolean
            Dim w1 As Integer
            Dim aa As Integer
            Try
                ' If Supports is Nothing, reading Count throws, and the Catch treats this as
                ' having no supports.
                w1 = DS.Supports.Count - 1
            Catch ex As Exception
                w1 = -1 'cantilever probably
            End Try

            If w1 < 0 Then
                CantileverExists = False
            Else
                For aa = 0 To w1
                    ' Only supports attached to wall index 0 are checked, whatever wall Windex
                    ' names.
                    If DS.Supports(aa).WallIndex = 0 Or DS.Supports(aa).WallIndexEnd = 0 Then ' for walls
                        If DS.Supports(aa).IsActive(MyN) = True Then 'for active supports at every stage
                            CantileverExists = True
                            ' One active support is enough, so the search stops here.
                            Exit For
                        End If
                    End If
                Next
            End If

            ' CantileverExists is True only when an active support was found, so warning 60 is
            ' raised only in that case.
            If CantileverExists = True Then
                indx = 60
                Dumb = "Ka"
                Call STW(indx).AddFromStandardWarning(W, STW(indx), DS_Index, Windex, MyN, MyN, WallLocationString, Dumb, WallLocationString)
            End If

        End If


        If ST.DriveType_PressuresBelowGrade = 1 Then
            'not any warning gen here.. Load_DrivingEarthPressure_SurcIntensity
            indx = 62
            Dumb = "Potentially Unsafe"
            ' Added whenever below-grade driving pressure type 1 is selected, with no value test.
            Call STW(indx).AddFromStandardWarning(W, STW(indx), DS_Index, Windex, MyN, MyN, WallLocationString, Dumb, WallLocationString)
        End If


        'RESISTING VARIABLE
        If ST.Resist_PressureMethod = 2 Then 'piles
            ' Resisting method 2 tests Resist_Ko_M against warning 63.
            indx = 63
            Dumb = ST.Resist_Ko_M
            If STW(indx).CompareToValue(STW(indx), Dumb) Then
                Call STW(indx).AddFromStandardWarning(W, STW(indx), DS_Index, Windex, MyN, MyN, WallLocationString, Dumb, WallLocationString)
            End If
        ElseIf ST.Resist_PressureMethod = 3 Then 'coulomb
            ' Resisting method 3 tests Resist_KpDIV against warning 64.
            indx = 64
            Dumb = ST.Resist_KpDIV
            If STW(indx).CompareToValue(STW(indx), Dumb) Then
                Call STW(indx).AddFromStandardWarning(W, STW(indx), DS_Index, Windex, MyN, MyN, WallLocationString, Dumb, WallLocationString)
            End If

        Else
            'NOTHING
        End If

        'cantilever wall
        If ST.WallBeamAnalysisType = 1 Or ST.WallBeamAnalysisType = 4 Then
            ' Dumb still holds whatever value an earlier branch last gave it, or Nothing if no
            ' branch assigned it, because it is not set here.
            indx = 99
            Call STW(indx).AddFromStandardWarning(W, STW(indx), DS_Index, Windex, MyN, MyN, WallLocationString, Dumb, WallLocationString)
            'A Cantilever wall model is being used in stage # x

        End If

    End Sub
    ''' <summary>
    ''' Runs only for stages whose water mode is 1. It measures the level gap as the absolute
    ''' difference of Z and Zexc and tests it against warning 65. Example: Z=5 and Zexc=2 give 3;
    ''' Z=2 and Zexc=5 also give 3.
    ''' </summary>
    Public Sub Warnings_WaterChecks(ByRef MyN As Integer, ByRef ST As List(Of Stage), ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef DS_Index As Integer, ByRef Windex As Integer)
        'see also item_drawmain(list)

        ' Called from WarningsWork() only.  aka the 'check map' function
        ' See also DesignSectionClass.DesignSection.Load_DrivingEarthPressure_SurcIntensity
        'CRACK APPENDING WARNING TO LIST
        Dim indx As Integer
        Dim Dumb As Double
        Dim WallLocationString As String

        ' Any mode other than 1 raises no water warning.
        If ST(MyN).Water.Mode = 1 Then 'levels mode not vucano
            If nWINDEX = 0 Then
                WallLocationString = " (left wall)"
            ElseIf nWINDEX = 1 Then
                WallLocationString = " (right wall)"
            ElseIf nWINDEX < 0 Then
                WallLocationString = " (both walls)"
            End If
            Dumb = Math.Abs(ST(MyN).Water.Z - ST(MyN).Water.Zexc)

            indx = 65 'inherent
            If STW(indx).CompareToValue(STW(indx), Dumb) Then
                Call STW(indx).AddFromStandardWarning(W, STW(indx), DS_Index, Windex, MyN, MyN, WallLocationString, Dumb, WallLocationString)
            End If
        Else
            'vulcan
        End If
    End Sub
End Module
End Namespace
