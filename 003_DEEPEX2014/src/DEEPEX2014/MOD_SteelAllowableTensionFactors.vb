' Holds a table of allowable-tension factors for steel members, keyed by member type and
' yield-strength range, and picks the factor for a given Fy. Steel_AllowableTensionProfile owns a
' list of SteelAllowableTprof rows. SetCNprofile must run first to fill that list and
' DefaultAlpha; otherwise no row matches and ReturnAlpha returns DefaultAlpha's unset value of 0.
' ReturnAlpha asks each row through IsApplicable, which filters by type and rescales Fy into the
' row's unit system before the range test, and keeps the smallest matching factor.
' ReturnAlphaTieback maps a tieback to a type and Fy and delegates to ReturnAlpha.
Imports csmath

Namespace DEEPEX2014
Public Module MOD_SteelAllowableTensionFactors
    Public Class Steel_AllowableTensionProfile
        Public Name As String
        ''' <summary>
        ''' Every row is checked on each lookup and the minimum is kept, so the order of insertion
        ''' does not change the result.
        ''' </summary>
        Public MyProfiles As New List(Of SteelAllowableTprof)
        Public DefaultAlpha As Double

        ''' <summary>
        ''' Appends rather than replaces, so a second call duplicates every row, which leaves
        ''' ReturnAlpha's minimum unchanged. Strand rows cover 800 to 2000 in four contiguous bands,
        ''' and bar/user rows cover 0 to 1530. A strand with Fy = 2100 in the same unit system
        ''' therefore matches nothing and gets DefaultAlpha, 0.6.
        ''' </summary>
        Public Sub SetCNprofile()
            Name = "CN (Chinese code)"
            DefaultAlpha = 0.6
            Dim Q As New SteelAllowableTprof
            Q.TYPES.Add(SteelAllowableTprof.TYPE_STRAND)
            Q.UnitSystem = 2
            Q.Fy1 = 1470
            Q.Fy2 = 2000
            Q.Allfactor = 0.71
            MyProfiles.Add(Q)

            Q = New SteelAllowableTprof
            Q.TYPES.Add(SteelAllowableTprof.TYPE_STRAND)
            Q.UnitSystem = 2
            Q.Fy1 = 800
            Q.Fy2 = 970
            Q.Allfactor = 0.64
            MyProfiles.Add(Q)

            Q = New SteelAllowableTprof
            Q.TYPES.Add(SteelAllowableTprof.TYPE_STRAND)
            Q.UnitSystem = 2
            Q.Fy1 = 970
            Q.Fy2 = 1100
            Q.Allfactor = 0.67
            MyProfiles.Add(Q)

            Q = New SteelAllowableTprof
            Q.TYPES.Add(SteelAllowableTprof.TYPE_STRAND)
            Q.UnitSystem = 2
            Q.Fy1 = 1100
            Q.Fy2 = 1470
            Q.Allfactor = 0.64
            MyProfiles.Add(Q)

            Q = New SteelAllowableTprof
            Q.TYPES.Add(SteelAllowableTprof.TYPE_BAR)
            Q.TYPES.Add(SteelAllowableTprof.TYPE_USER)
            Q.UnitSystem = 2
            Q.Fy1 = 0
            Q.Fy2 = 980
            Q.Allfactor = 0.64
            MyProfiles.Add(Q)

            Q = New SteelAllowableTprof
            Q.TYPES.Add(SteelAllowableTprof.TYPE_BAR)
            Q.TYPES.Add(SteelAllowableTprof.TYPE_USER)
            Q.UnitSystem = 2
            Q.Fy1 = 980
            Q.Fy2 = 1080
            Q.Allfactor = 0.66
            MyProfiles.Add(Q)

            Q = New SteelAllowableTprof
            Q.TYPES.Add(SteelAllowableTprof.TYPE_BAR)
            Q.TYPES.Add(SteelAllowableTprof.TYPE_USER)
            Q.UnitSystem = 2
            Q.Fy1 = 1080
            Q.Fy2 = 1230
            Q.Allfactor = 0.71
            MyProfiles.Add(Q)

            Q = New SteelAllowableTprof
            Q.TYPES.Add(SteelAllowableTprof.TYPE_BAR)
            Q.TYPES.Add(SteelAllowableTprof.TYPE_USER)
            Q.UnitSystem = 2
            Q.Fy1 = 1230
            Q.Fy2 = 1530
            Q.Allfactor = 0.73
            MyProfiles.Add(Q)

            Q = New SteelAllowableTprof
            Q.TYPES.Add(SteelAllowableTprof.TYPE_STEELBEAM)
            Q.TYPES.Add(4)
            Q.UnitSystem = 2
            Q.Fy1 = 0
            Q.Fy2 = 2230
            Q.Allfactor = 0.6
            MyProfiles.Add(Q)

        End Sub
        Public Function ReturnAlpha(ByRef TYPE As Integer, ByRef Fy As Double, ByRef MyI As ProjectInformation) As Double
            ' 1000 is a sentinel above every tabulated factor; if it survives the loop, no row
            ' applied. Example: a strand with Fy = 1200 in the row's unit system matches only the
            ' 1100–1470 row and returns 0.64.
            Dim Returnfactor As Double = 1000
            For i = 0 To MyProfiles.Count - 1
                If MyProfiles(i).IsApplicable(Fy, TYPE, MyI) Then Returnfactor = Math.Min(Returnfactor, MyProfiles(i).Allfactor)
            Next
            If Returnfactor = 1000 Then Returnfactor = DefaultAlpha
            Return Returnfactor
        End Function

        Public Function ReturnAlphaTieback(ByRef TB As Tieback, ByRef MyI As ProjectInformation) As Double
            Dim myType As Integer = TB.Type

            ' A strand with a positive internal diameter is looked up as a bar, so it uses the bar
            ' bands instead of the strand bands.
            If TB.Type = SteelAllowableTprof.TYPE_STRAND And TB.Dinternal > 0 Then myType = SteelAllowableTprof.TYPE_BAR
            Dim returnAlpha As Double = Me.ReturnAlpha(myType, TB.Fy, MyI)

            Return returnAlpha

        End Function

    End Class
    Public Class SteelAllowableTprof
        Public TYPES As New List(Of Integer)
        Public Const TYPE_STRAND = 0
        Public Const TYPE_BAR = 1
        Public Const TYPE_USER = 2
        Public Const TYPE_STEELBEAM = 3

        Public Fy1 As Double
        Public Fy2 As Double
        Public UnitSystem As Integer
        Public Allfactor As Double
        ''' <summary>
        ''' Because the upper bound is exclusive, a bar with Fy = 980 matches only the 980–1080 row
        ''' and gets 0.66, not the 0.64 of the 0–980 row.
        ''' </summary>
        Public Function IsApplicable(ByRef Fy As Double, ByRef TYPE As Integer, ByRef MyI As ProjectInformation) As Boolean
            'checks if Fy1 <= Fy < Fy2 and that the TYPE is contained in the list {TYPES}
            If TYPES.Count > 0 Then

                If Not TYPES.Contains(TYPE) Then Return False
            End If

            Dim F = Fy
            ' Fy is in the project's unit system. It is scaled by the ratio of the two systems' fc
            ' factors, looked up at unit system minus one, so the bounds are compared in the row's
            ' own units. The scaled value lives in F, so the caller's ByRef Fy is left unchanged.
            If Not MyI.UnitSystem = UnitSystem Then
                F = F * (UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(UnitSystem - 1).fc)
            End If

            If Fy1 <= F And F < Fy2 Then
                Return True
            End If
            Return False

        End Function

    End Class

End Module
End Namespace
