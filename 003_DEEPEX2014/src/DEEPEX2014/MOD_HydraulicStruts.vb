' Holds the data for one hydraulic strut and the routines that give it default dimensions, convert
' all its measurements between unit systems, and write it out as delimited text. Reset sets the
' name and jack settings, then calls ResetLocal for fluid and connection defaults, then overwrites
' some of those values and finally rebuilds the main pipe section through ResetPipeStrut.
' ModifyUnits scales every length, area, modulus and stress by a UnitConversion and passes
' transitions, capacity profiles, plates and connectors to helper routines that scale each one in
' place. ToString writes the fields in a fixed order, and its later blocks appear only when the
' version number reaches set thresholds, so a reader must follow the same order and thresholds.
' Tags come from one counter shared by all instances.
Namespace DEEPEX2014
Partial Public Module MOD_HydraulicStruts

    'hydraulic strut type #1
    'has an inside pipe that has a single moving piece identified as the Hydraulic Unit
    Partial Public Class HydraulicStrut

        ''' <summary>
        ''' JackType holds one of these two values; Reset picks the hydraulic one.
        ''' </summary>
        Public Const JackType_Hydraulic As Integer = 0
        Public Const JackType_Mechanical As Integer = 1

        ''' <summary>
        ''' ReturnFromTag matches on this value; it is only set when a constructor is asked to set
        ''' it, so it can stay Nothing.
        ''' </summary>
        Public TAG As String

        Public Name As String
        Public Manufacturer As String

        Public MainStrutSection As Strut 'strut t-section

        Public StartPlate As StrutPlateStiffenerConnection
        Public EndPlate As StrutPlateStiffenerConnection

        Public StartStrutPlate As StrutPlateStiffenerConnection
        Public EndStrutPlate As StrutPlateStiffenerConnection

        Public StartConnector As StrutConnection
        Public EndConnector As StrutConnection

        Public UseJack As Boolean  'true for jacking, false for not jacking 

        Public JackType As Integer '0 = hydraulic, 1 = mechanical

        Public Lhydraulics As Double 'length of the hydraulic unit IF locked open [m]
        Public Ahydraulics As Double 'cross-sectional area of a pipe which experiences the hydraulic pressure [m2]
        Public Efluid As Double      'elastic modulus of the fluid [Pa]

        Public Dhydraulic As Double 'diameter of the piston (central steel rod) [m]
        Public DhydInner As Double 'diameter of the inner pipe or "hydraulic unit" [m]
        Public LHydraulicUnit As Double 'length of the unextended hydraulic unit [m]

        ''' <summary>
        ''' the maximum expanded length of the hydraulic unit [m]
        ''' </summary>
        Public HYD_Lmax As Double
        ''' <summary>
        ''' the minimum collapsed length of the hydraulic unit [m]
        ''' </summary>
        Public HYD_Lmin As Double
        ''' <summary>
        ''' the outside distance to the outside of the strut [m]
        ''' </summary>
        Public HYD_Lout As Double

        ''' <summary>
        ''' Reset sets this to 1, and ToString writes it on the same line as the hydraulic
        ''' dimensions.
        ''' </summary>
        Public NumberOfHydraulicUnits As Integer 'return 1 for now, but return the total number of hydraulic units for the design
        'which store the total number of massive elements in the system
        '(add more horizontal connection elements to transfer dynamic tension)

        Public Lconnect As Double             'length of the connection element [m]
        ''' <summary>
        ''' ModifyUnits scales these values as lengths, and ToString writes them one per line after
        ''' their count from version 12.55.
        ''' </summary>
        Public STDL As New List(Of Double)
        ''' <summary>
        ''' This flag is written by ToString; nothing else in this class reads it.
        ''' </summary>
        Public TransitionsAreSymmetrical As Boolean
        ''' <summary>
        ''' ToString writes a line with Count - 1 (or -1 when Nothing) before these items, followed
        ''' by one TransitionToString block for each item.
        ''' </summary>
        Public LeftTransitions As New List(Of StrutTransition)  'transitions from bottom plate (where all strut elements start) to end of transitions
        Public RightTransitions As New List(Of StrutTransition)  'transitions from bottom plate (where all strut elements start) to end of transitions

        ''' <summary>
        ''' ResetLocal sets this to False and Pall and Pyield to 1.
        ''' </summary>
        Public HasRatedStrength As Boolean  'triggers the use of unique rated strength profiles.
        Public Pall As Double 'the allowable capacity of the overall element under axial loading, as an equivalent soil pressure.
        Public Pyield As Double 'yield pressure used to develop the capacity envelope, as an equivalent soil pressure (typically worst-case axial Pt/Pv)

        ''' <summary>
        ''' yield stress of the steel material, for the thickest of the elements. Used to develop the capacity envelope
        ''' </summary>
        Public FySteel As Double

        ''' <summary>
        ''' ToString writes these only from version 12.13 on, and ModifyUnits_CapProfile scales the
        ''' P and L arrays of each profile.
        ''' </summary>
        Public CapProfiles As New List(Of StrutCapacityEnvelopeProfile) ' a List object which reports the capacity envelope profiles (P, L) which identify key points on the capacity envelope

        ''' <summary>
        ''' Shared by every HydraulicStrut, and nothing here resets it; starting at -1 makes the
        ''' first tag HYDSTRUT_0.
        ''' </summary>
        Public Shared NextItemTagCounter As Integer = -1

        'constructors

        Public Sub New(Optional ByVal SetTag As Boolean = False)

            ' No defaults are applied here, so Reset must be called separately before the section
            ' or dimensions are used.
            If SetTag Then TAG = GetNextTag()

        End Sub


        ''' <summary>
        ''' Reset runs before the tag is assigned and reads Steel(0), so Steel needs at least one
        ''' element when OptReset is True.
        ''' </summary>
        Public Sub New(ByRef OptReset As Boolean, ByRef MyI As ProjectInformation, ByRef Steel() As StructuralMaterial, ByVal SetTag As Boolean)

            If OptReset Then Reset(MyI, Steel)

            If SetTag Then TAG = GetNextTag()

        End Sub

        ''' <summary>
        ''' The counter is incremented before the string is built, so successive calls give
        ''' HYDSTRUT_0, HYDSTRUT_1 and so on.
        ''' </summary>
        Public Shared Function GetNextTag() As String

            NextItemTagCounter += 1
            Return "HYDSTRUT_" & NextItemTagCounter

        End Function

        ''' <summary>
        ''' Linear search in list order; when tags repeat, the first match wins, and the result is
        ''' Nothing for an empty list or no match.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef ST3 As List(Of HydraulicStrut), ByRef ValTag As String) As HydraulicStrut

            For Each ST2 As HydraulicStrut In ST3
                If ST2.TAG = ValTag Then Return ST2
            Next

            Return Nothing

        End Function

        ''' <summary>
        ''' ResetLocal runs first because Reset then overwrites Lhydraulics, LHydraulicUnit,
        ''' Ahydraulics and FySteel, while Efluid and Lconnect keep their ResetLocal values.
        ''' </summary>
        Public Sub Reset(ByRef MyI As ProjectInformation, ByRef Steel() As StructuralMaterial)

            Name = "HYD. STRUT"
            Manufacturer = "N/A"

            UseJack = True
            JackType = JackType_Hydraulic

            Call ResetLocal(MyI, Steel)

            NumberOfHydraulicUnits = 1

            ' These begin as metric outer diameter and wall thickness of the main pipe;
            ' LHydraulicUnit starts at 2.5 diameters, 0.602 × 2.5 = 1.505, before rounding.
            Dim Dhyd As Double = 0.602
            Dim DammoBox As Double = 0.015
            LHydraulicUnit = Dhyd * 2.5

            If MyI.UnitSystem = 1 Then
                ' Metres to inches: 0.602 × 100 / 2.54 = 23.701 and 0.015 gives 0.591; the two
                ' following lines round again to the same three places.
                Dhyd = Math.Round(Dhyd * 100 / 2.54, 3) 'b/c I am working in inches (Dhydraulic)
                DammoBox = Math.Round(DammoBox * 100 / 2.54, 3)
                Dhyd = Math.Round(Dhyd, 3)
                DammoBox = Math.Round(DammoBox, 3)

                ' Metres to feet: 1.505 / 0.3048 = 4.94, rounded to 4.9, so Lhydraulics = 4.9 / 3
                ' = 1.63, rounded to 1.6.
                LHydraulicUnit = Math.Round(LHydraulicUnit / 0.3048, 1)
                Lhydraulics = Math.Round(LHydraulicUnit / 3.0#, 1)
            Else
                ' In this branch LHydraulicUnit stays in metres, 1.505 rounded to 1.5, so
                ' Lhydraulics becomes 0.5.
                Dhyd *= 1 / MyI.ConvDX
                DammoBox *= 1 / MyI.ConvDX

                Dhyd = Math.Round(Dhyd, MyI.RoundDX)
                DammoBox = Math.Round(DammoBox, MyI.RoundDX)

                LHydraulicUnit = Math.Round(LHydraulicUnit, 1)
                Lhydraulics = Math.Round(LHydraulicUnit / 3.0#, 1)
            End If

            ' The piston is taken as 0.9 and the inner pipe as 0.8 of the pipe diameter; with Dhyd
            ' at 0.602 these are 0.5418 and 0.4816, and Ahydraulics is π/4 × 0.5418² ≈ 0.2306,
            ' replacing the ResetLocal area.
            Dhydraulic = Math.Round(Dhyd * 0.9, MyI.RoundDX)
            DhydInner = Math.Round(Dhyd * 0.8, MyI.RoundDX)
            Ahydraulics = Math.Round(Math.PI / 4 * Dhydraulic ^ 2, MyI.RoundA)

            ' FySteel comes from Steel(0).Fb, but the pipe's own Fy in ResetPipeStrut comes from
            ' Steel(0).Ft(0).
            FySteel = Steel(0).Fb

            ResetPipeStrut(MainStrutSection, Dhyd, DammoBox, MyI, Steel)

        End Sub

        Private Sub ResetLocal(ByRef myI As ProjectInformation, ByRef Steel() As StructuralMaterial)

            Dim Dtube As Double
            Dim tP As Double

            If myI.UnitSystem = 1 Then
                Dtube = 24
                tP = 0.5
                Efluid = 220
                Ahydraulics = 80
                Lhydraulics = 1.5
                LHydraulicUnit = 5.0#
                Lconnect = 1.75
            Else
                Dtube = 0.6
                tP = 0.01
                Dtube *= myI.ConvLD
                tP *= myI.ConvLD
                Dtube = Math.Round(Dtube, myI.RoundDX)
                tP = Math.Round(tP, myI.RoundDX)
                Efluid = Steel(0).E / 8
                Ahydraulics = Math.Round(Math.PI / 4 * Dtube ^ 2, myI.RoundA)
                Lhydraulics = 0.45
                LHydraulicUnit = 1.5#
                Lconnect = 0.55
            End If

            FySteel = Steel(0).Fb

            HasRatedStrength = False
            Pall = 1
            Pyield = 1

        End Sub

        ''' <summary>
        ''' Fills every section property of S as a circular hollow pipe with outer diameter D and
        ''' wall tP, using the Pipe helpers, so both axes get the same modulus, inertia and radius;
        ''' D and tP are only read.
        ''' </summary>
        Public Sub ResetPipeStrut(ByRef S As Strut, ByRef D As Double, ByRef tP As Double, ByRef MyI As ProjectInformation,
                                    ByRef Steel() As StructuralMaterial)

            S.BM.Type = 1
            S.BM.IsCustom = False
            S.BM.IsComposite = False

            S.MyColor = Color.Yellow
            S.BM.Rotation = 0
            S.BM.E = Steel(0).E
            S.BM.IsFlat = True

            'section properties
            S.BM.D = D
            S.BM.tP = tP
            S.BM.Sxx = PipeSxx(S.BM.D, S.BM.tP, MyI.RoundSX)
            S.BM.Syy = S.BM.Sxx
            S.BM.A = PipeA(S.BM.D, S.BM.tP, MyI.RoundA)
            S.BM.Ixx = PipeI(S.BM.D, S.BM.tP, MyI.RoundIX)
            S.BM.Iyy = PipeI(S.BM.D, S.BM.tP, MyI.RoundIX)
            S.BM.bf = 1
            S.BM.tf = tP
            S.BM.tw = tP
            S.BM.T = 1
            S.BM.k = 1
            S.BM.J = PipeJ(S.BM.D, S.BM.tP, MyI.RoundIX)
            S.BM.Zxx = PipeZ(S.BM.D, S.BM.tP, MyI.RoundIX)
            S.BM.Zyy = S.BM.Zxx
            ' If A is zero, the Double division gives NaN or infinity instead of throwing.
            S.BM.rX = Math.Sqrt(S.BM.Ixx / S.BM.A)
            S.BM.rY = S.BM.rX
            ' Weight per length comes from the area, converted by ConvDX squared, times
            ' Steel(0).g, with an extra factor of 1000 in the imperial system.
            S.BM.W = S.BM.A * MyI.ConvDX ^ 2 * Steel(0).g
            If MyI.UnitSystem = 1 Then S.BM.W *= 1000

            S.BM.Fy = Steel(0).Ft(0)

            ' Fmax is 90 percent of yield force after unit conversion, and Fall is 66 percent of
            ' that, so an Fmax of 1000 gives an Fall of 660.
            S.Fmax = 0.9 * S.BM.Fy * S.BM.A * MyI.ConvE * MyI.ConvAE
            S.Fall = 0.66 * S.Fmax

            ' For example, D of 23.701 and tP of 0.591 give the label "PP23.701x0.591".
            S.BM.Section = "PP" & S.BM.D & "x" & S.BM.tP

            S.SteelMatIndex = 0
            S.ConcMatIndex = 0

        End Sub

        ''' <summary>
        ''' Each value is multiplied first and rounded afterwards, so the rounding uses the digit
        ''' counts of the new units; every call scales again, so the routine must run once per
        ''' conversion. Overall lengths use U.L, and diameters and thicknesses use U.Dx.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)

            Lhydraulics *= U.L
            Ahydraulics *= U.A
            Efluid *= U.E
            Dhydraulic *= U.Dx
            DhydInner *= U.Dx
            LHydraulicUnit *= U.L 'm, length of the unextended hydraulic unit
            FySteel *= U.fc
            HYD_Lmax *= U.L
            HYD_Lmin *= U.L
            HYD_Lout *= U.L
            Lconnect *= U.L

            If DoRound Then
                Lhydraulics = Math.Round(Lhydraulics, U.rL)
                Ahydraulics = Math.Round(Ahydraulics, U.rA)
                Efluid = Math.Round(Efluid, U.rE)
                Dhydraulic = Math.Round(Dhydraulic, U.rDx)
                DhydInner = Math.Round(DhydInner, U.rDx)
                LHydraulicUnit = Math.Round(LHydraulicUnit, U.rL)
                FySteel = Math.Round(FySteel, U.rfc)
                HYD_Lmax = Math.Round(HYD_Lmax, U.rL)
                HYD_Lmin = Math.Round(HYD_Lmin, U.rL)
                HYD_Lout = Math.Round(HYD_Lout, U.rL)
                Lconnect = Math.Round(Lconnect, U.rL)
            End If

            ' STDL entries are scaled in place, and an empty list is skipped.
            If STDL.Count > 0 Then
                For i As Integer = 0 To STDL.Count - 1
                    STDL(i) *= U.L
                Next

                If DoRound Then
                    For i As Integer = 0 To STDL.Count - 1
                        STDL(i) = Math.Round(STDL(i), U.rL)
                    Next
                End If
            End If

            ' The transition lists and CapProfiles are checked for Nothing before their helpers
            ' run; the plates and connectors below are passed without a check.
            Call ModifyUnits_SteelStrut(MainStrutSection, U, DoRound)

            'modify struts

            If LeftTransitions IsNot Nothing Then

                For i As Integer = 0 To LeftTransitions.Count - 1

                    ModifyUnitsStrutTransition(LeftTransitions(i), U, DoRound)

                Next

            End If

            If RightTransitions IsNot Nothing Then

                For i As Integer = 0 To RightTransitions.Count - 1

                    ModifyUnitsStrutTransition(RightTransitions(i), U, DoRound)

                Next

            End If

            'convert the loading plates and connectors too

            If CapProfiles IsNot Nothing Then
                For Each P1 As StrutCapacityEnvelopeProfile In CapProfiles
                    ModifyUnits_CapProfile(P1, U, DoRound)
                Next
            End If

            Call ModifyUnits_StrutPlate(StartPlate, U, DoRound)
            Call ModifyUnits_StrutPlate(EndPlate, U, DoRound)
            Call ModifyUnits_StrutPlate(StartStrutPlate, U, DoRound)
            Call ModifyUnits_StrutPlate(EndStrutPlate, U, DoRound)

            Call ModifyUnitsStrutConnection(StartConnector, U, DoRound)
            Call ModifyUnitsStrutConnection(EndConnector, U, DoRound)

        End Sub

        ''' <summary>
        ''' B, D and tP are all treated as section dimensions and scaled by U.Dx.
        ''' </summary>
        Public Sub ModifyUnitsStrutConnection(ByRef S As StrutConnection, ByRef U As UnitConversion, ByRef DoRound As Boolean)

            S.B *= U.Dx
            S.D *= U.Dx
            S.tP *= U.Dx

            If DoRound Then
                S.B = Math.Round(S.B, U.rDx)
                S.D = Math.Round(S.D, U.rDx)
                S.tP = Math.Round(S.tP, U.rDx)
            End If

        End Sub

        ''' <summary>
        ''' Only L is scaled as a length; every other dimension, including the stiffener lengths,
        ''' uses U.Dx.
        ''' </summary>
        Public Sub ModifyUnitsStrutTransition(ByRef S As StrutTransition, ByRef U As UnitConversion, ByRef DoRound As Boolean)

            S.L *= U.L
            S.Dend *= U.Dx
            S.Dstart *= U.Dx
            S.Bend *= U.Dx
            S.Bstart *= U.Dx
            S.t *= U.Dx
            S.Lstiff1 *= U.Dx
            S.Lstiff2 *= U.Dx
            S.Dstiff1 *= U.Dx
            S.Dstiff2 *= U.Dx
            S.Tstiff *= U.Dx
            S.Offset *= U.Dx
            S.ConnectionFlangeEnd *= U.Dx
            S.ConnectionFlangeStart *= U.Dx

            If DoRound Then
                S.L = Math.Round(S.L, U.rL)
                S.Dend = Math.Round(S.Dend, U.rDx)
                S.Dstart = Math.Round(S.Dstart, U.rDx)
                S.Bend = Math.Round(S.Bend, U.rDx)
                S.Bstart = Math.Round(S.Bstart, U.rDx)
                S.t = Math.Round(S.t, U.rDx)
                S.Lstiff1 = Math.Round(S.Lstiff1, U.rDx)
                S.Lstiff2 = Math.Round(S.Lstiff2, U.rDx)
                S.Dstiff1 = Math.Round(S.Dstiff1, U.rDx)
                S.Dstiff2 = Math.Round(S.Dstiff2, U.rDx)
                S.Tstiff = Math.Round(S.Tstiff, U.rDx)
                S.Offset = Math.Round(S.Offset, U.rDx)
                S.ConnectionFlangeEnd = Math.Round(S.ConnectionFlangeEnd, U.rDx)
                S.ConnectionFlangeStart = Math.Round(S.ConnectionFlangeStart, U.rDx)
            End If

        End Sub

        Public Sub ModifyUnits_CapProfile(ByRef C1 As StrutCapacityEnvelopeProfile, ByRef U As UnitConversion, ByRef DoRound As Boolean)

            ' An empty P array has an upper bound of -1, so there is nothing to scale. L is
            ' indexed by P's bounds, so L must have at least as many entries as P.
            If C1.P.GetUpperBound(0) < 0 Then Exit Sub

            For i As Integer = 0 To C1.P.GetUpperBound(0)
                C1.P(i) *= U.F
                C1.L(i) *= U.L
            Next

            If DoRound Then
                For i As Integer = 0 To C1.P.GetUpperBound(0)
                    C1.P(i) = Math.Round(C1.P(i), U.rF)
                    C1.L(i) = Math.Round(C1.L(i), U.rL)
                Next
            End If

        End Sub

        ''' <summary>
        ''' Every plate and stiffener dimension is scaled as a section dimension with U.Dx.
        ''' </summary>
        Public Sub ModifyUnits_StrutPlate(ByRef P As StrutPlateStiffenerConnection, ByRef U As UnitConversion, ByRef DoRound As Boolean)

            P.Bpl *= U.Dx
            P.Dpl *= U.Dx
            P.Dstiff1 *= U.Dx
            P.LstBot *= U.Dx
            P.LstTop *= U.Dx
            P.Tplate *= U.Dx
            P.tStiff *= U.Dx

            If DoRound Then
                P.Bpl = Math.Round(P.Bpl, U.rDx)
                P.Dpl = Math.Round(P.Dpl, U.rDx)
                P.Dstiff1 = Math.Round(P.Dstiff1, U.rDx)
                P.LstBot = Math.Round(P.LstBot, U.rDx)
                P.LstTop = Math.Round(P.LstTop, U.rDx)
                P.Tplate = Math.Round(P.Tplate, U.rDx)
                P.tStiff = Math.Round(P.tStiff, U.rDx)
            End If

        End Sub

        Public Overloads Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String

            ' An empty Name or Manufacturer is replaced on the object itself with a single space,
            ' so the first line always has text on both sides of DIVS.
            If Name = "" Then Name = " "
            If Manufacturer = "" Then Manufacturer = " "

            Dim myStr As String = Name & DIVS & Manufacturer & vbCrLf

            'write the strut T-section
            StrutToString(myStr, MainStrutSection, DIVS, MyVER)

            ' Concatenation writes Booleans as True or False and numbers in their default string
            ' form.
            myStr &= UseJack & DIVS
            myStr &= Lhydraulics & DIVS
            myStr &= Ahydraulics & DIVS
            myStr &= Efluid & DIVS
            myStr &= Dhydraulic & DIVS
            myStr &= LHydraulicUnit & DIVS
            myStr &= NumberOfHydraulicUnits & vbCrLf

            myStr &= Lconnect & vbCrLf
            myStr &= TransitionsAreSymmetrical & vbCrLf

            ' The written value is the last index, so an empty list and a Nothing list both write
            ' -1 and are followed by no transition blocks.
            If LeftTransitions Is Nothing Then
                myStr &= -1 & vbCrLf
            Else
                myStr &= LeftTransitions.Count - 1 & vbCrLf
            End If

            If LeftTransitions IsNot Nothing Then
                If LeftTransitions.Count - 1 > -1 Then
                    For Each S1 As StrutTransition In LeftTransitions
                        myStr &= TransitionToString(S1, DIVS, MyVER)
                    Next
                End If
            End If

            If RightTransitions Is Nothing Then
                myStr &= -1 & vbCrLf
            Else
                myStr &= RightTransitions.Count - 1 & vbCrLf
            End If

            If RightTransitions IsNot Nothing Then
                If RightTransitions.Count - 1 > -1 Then
                    For Each S1 As StrutTransition In RightTransitions
                        myStr &= TransitionToString(S1, DIVS, MyVER)
                    Next
                End If
            End If

            myStr &= HasRatedStrength & vbCrLf
            myStr &= Pall & DIVS & Pyield & DIVS & FySteel & vbCrLf

            ' Each versioned block is appended only when MyVER is at least its threshold, in
            ' ascending order; for example, 12.17 writes profiles and plates but not the jack type
            ' or the later blocks.
            If MyVER >= 12.13 Then

                ' This is -1 when there are no profiles, matching the last-index convention of the
                ' transition counts.
                Dim Nprofiles As Integer = CapProfiles.Count - 1

                myStr &= Nprofiles & vbCrLf
                If Nprofiles >= 0 Then
                    For Each C1 As StrutCapacityEnvelopeProfile In CapProfiles
                        myStr &= CapProfileToString(DIVS, MyVER, C1)
                    Next
                End If

            End If


            'add the end plate information
            If MyVER >= 12.17 Then

                ' Four plate blocks and then two connector blocks are written in a fixed start/end
                ' order.
                myStr &= StrutPlateToString(StartPlate, DIVS, MyVER)
                myStr &= StrutPlateToString(EndPlate, DIVS, MyVER)

                myStr &= StrutPlateToString(StartStrutPlate, DIVS, MyVER)
                myStr &= StrutPlateToString(EndStrutPlate, DIVS, MyVER)

                myStr &= StrutConnectionToString(StartConnector, DIVS, MyVER)
                myStr &= StrutConnectionToString(EndConnector, DIVS, MyVER)

            End If

            If MyVER >= 12.18 Then
                ' JackType and DhydInner share one line, separated by DIVS.
                myStr &= JackType & DIVS
                myStr &= DhydInner & vbCrLf
            End If

            If MyVER >= 12.55 Then

                myStr &= HYD_Lmax & DIVS & HYD_Lmin & vbCrLf
                ' Unlike the other lists, STDL writes its actual Count, not Count - 1, followed by
                ' one value per line.
                myStr &= STDL.Count & vbCrLf

                If STDL.Count > 0 Then
                    For i As Integer = 0 To STDL.Count - 1
                        myStr &= STDL(i) & vbCrLf
                    Next
                End If

            End If

            If MyVER >= 12.56 Then
                ' HYD_Lout is the last field and is written only from version 12.56.
                myStr &= HYD_Lout & vbCrLf
            End If

            Return myStr

        End Function


    End Class

End Module
End Namespace
