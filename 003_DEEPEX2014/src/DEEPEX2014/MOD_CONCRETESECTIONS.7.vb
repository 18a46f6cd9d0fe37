' Holds one concrete section's geometry, materials, reinforcement sets, stirrup and shear settings
' and force envelopes, plus routines that build user rebar layers, convert units and create
' default beam sections. AddReinforcementLinesFromRect and AddCircularUserBars both call
' AddReinforcementLine and then overwrite entry Count - 1 of UserRebars, so they rely on it
' appending exactly one item at the end. ModifyUnits multiplies the dimensional members,
' reinforcement sets, user layers, positioned steel beams and PRS by matching UnitConversion
' factors. SetDefaultConcreteSections_for_Beams rebuilds a caller's array with four preset beam
' sections.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_ConcreteSections

    Partial Public Class ConcreteSection
        Public Name As String ' the name of the section
        Public Section As String ' 'rectangular",  "general" ' general means from properties
        Public Type As Integer ' the kind of the section (0->rectangular; 1->T; 2->reversed T; 3->G)
        Public IsBeam As Boolean
        Public IsColumn As Boolean
        Public E As Double ' elastic modulus
        Public Ixx As Double ' section inertia
        Public Iyy As Double ' section inertia yy
        Public A As Double ' section area
        ''' <summary>
        ''' Tf, Tw, Bf, H and Dinside are lengths converted with U.D; in the rectangular default
        ''' Tw=25 and H=65 give A=1625, so Tw serves as the width there.
        ''' </summary>
        Public Tf As Double
        Public Tw As Double
        Public Bf As Double
        Public Dinside As Double 'distance inside top and bottom flanges (which may differ)
        Public H As Double
        ''' <summary>
        ''' Top, bottom, left and right reinforcement sets, one entry per layer;
        ''' AddReinforcementLinesFromRect puts layer i1 at a*(i1+1) in from its edge, so index 0 is
        ''' nearest the face, and the layer loops skip a side whose array is Nothing.
        ''' </summary>
        Public RStop() As ReinforcementSet
        Public RSbot() As ReinforcementSet
        Public RSleft() As ReinforcementSet
        Public RSright() As ReinforcementSet
        Public N_stirrup_legs As Double ' number of legs per stirrup
        Public Theta As Double ' angle of struts for shear design
        Public Alpha As Double 'angle of inclination of stirrups versus local main axis (mostly 90 deg)
        Public Position As Integer ' is the current position of the section to which rebars refer (0=standard; 1=rotated CW; 2=rotated CCW
        Public reinf_pos As Integer ' gives detail, in the form of a code, about the positioning of rebars in sections for which it is not clear (ex> rectangular section can be reinforced on the top, bottom, left and/or right sides
        Public ReinforcementIsDefined As Boolean
        Public UseMultipleLayers As Boolean ' triggers the cration of the rebars
        Public nLtop As Integer
        Public nLbot As Integer
        Public W As Double ' weight per unit length
        Public Fc As Double
        Public Fcd As Double
        Public Fy As Double
        Public Fyd As Double
        Public Fall As Double
        Public Fmax As Double
        Public Mmax As Double
        ''' <summary>
        ''' Stirrup rebar; the defaults look it up by the stirrup rebar name.
        ''' </summary>
        Public Rv As Rebar
        ''' <summary>
        ''' Sv, Sh and their _crit forms are lengths converted with U.D; the rectangular default
        ''' sets them to 10, the other defaults to 0.
        ''' </summary>
        Public Sv As Double
        Public Sh As Double
        Public Sv_crit As Double
        Public Sh_crit As Double
        Public IsSpiral As Boolean
        Public Shear_Spacing As Double
        Public Shear_Spacing_Critical As Double
        Public ConcMatIndex As Integer ' index of the concrete material
        Public RebarMatIndex As Integer ' index of the stee material
        ''' <summary>
        ''' Moment and axial-force envelopes, converted element by element through UnitsConvertArray
        ''' with the moment and force factors and their rounding digits.
        ''' </summary>
        Public Menv() As Double
        Public Nenv() As Double
        Public VcapX As Double ' shear capacity (set within SLS_ALS)
        Public VcapY As Double '                     "
        Public TreatAsSlab As Boolean ' for neath-work purposes
        ' rebars ---------------------------------
        Public Tsection_RBside As Rebar ' the rebar to be used for the lateral section sides
        Public Tsection_RBspace As Double ' the space between rebar when in T- or L-sections

        ''' <summary>
        ''' Appends a new layer to UserRebars holding the rebar found under "D16" in Rebars; callers
        ''' then take the new entry as UserRebars(Count - 1) and overwrite its rebar and geometry,
        ''' so D16 survives only when a caller keeps it.
        ''' </summary>
        Sub AddReinforcementLine()
            Dim RL As New ReinforcementLayer
            RL.R = RebarFrom(Rebars, "D16")
            UserRebars.Add(RL)
        End Sub
        ''' <summary>
        ''' Turns the four side reinforcement sets into straight user layers inside the rectangle
        ''' from Smin to Smax, one layer per set entry whose N is above 0; entries with N of 0 or
        ''' less add nothing. The cover of the first top set is the step used on every side.
        ''' </summary>
        Sub AddReinforcementLinesFromRect(ByRef Smin As sNodeCl, ByRef Smax As sNodeCl)
            ' a is both the edge inset and the gap between successive layers; e.g. a=5 and
            ' Smax.y=65 put top layer 0 at y=60 and layer 1 at y=55.
            Dim a As Double = RStop(0).C
            Dim i1 As Integer
            Dim i2 As Integer
            Dim ddd As Double
            'create rebar layers from rectangle reinforcement
            'top
            If RStop IsNot Nothing Then
                i2 = RStop.GetUpperBound(0)
                ' The For limit is evaluated once on entry, so reusing i2 below as the index of
                ' the new layer does not change how many set entries are visited.
                For i1 = 0 To i2
                    If RStop(i1).N > 0 Then
                        AddReinforcementLine()
                        i2 = UserRebars.Count - 1
                        UserRebars(i2).R = RStop(i1).R
                        UserRebars(i2).IsCircular = False
                        ' Horizontal layer spanning the full width less one a at each end, with Y1
                        ' equal to Y2.
                        UserRebars(i2).X1 = Smin.x + a
                        UserRebars(i2).X2 = Smax.x - a
                        UserRebars(i2).Y1 = Smax.y - a * (i1 + 1)
                        UserRebars(i2).Y2 = UserRebars(i2).Y1
                        UserRebars(i2).nBars = RStop(i1).N
                    End If
                Next
            End If
            'bot
            If RSbot IsNot Nothing Then
                i2 = RSbot.GetUpperBound(0)
                For i1 = 0 To i2
                    If RSbot(i1).N > 0 Then
                        AddReinforcementLine()
                        i2 = UserRebars.Count - 1
                        UserRebars(i2).R = RSbot(i1).R
                        UserRebars(i2).IsCircular = False
                        UserRebars(i2).X1 = Smin.x + a
                        UserRebars(i2).X2 = Smax.x - a
                        ' Bottom layers step upward from Smin.y, mirroring the top ones.
                        UserRebars(i2).Y1 = Smin.y + a * (i1 + 1)
                        UserRebars(i2).Y2 = UserRebars(i2).Y1
                        UserRebars(i2).nBars = RSbot(i1).N
                    End If
                Next
            End If
            'left
            If RSleft IsNot Nothing Then
                i2 = RSleft.GetUpperBound(0)
                For i1 = 0 To i2
                    If RSleft(i1).N > 0 Then
                        AddReinforcementLine()
                        i2 = UserRebars.Count - 1
                        ' ddd splits the height into N+1 equal gaps, so the vertical line starts
                        ' and ends one gap inside the top and bottom; e.g. Smin.y=0, Smax.y=65 and
                        ' N=4 give ddd=13 and a line from y=52 down to y=13.
                        ddd = (Smax.y - Smin.y) / (RSleft(i1).N + 1)
                        UserRebars(i2).R = RSleft(i1).R
                        UserRebars(i2).IsCircular = False
                        ' Left layers step rightward from Smin.x; equal X1 and X2 make the line
                        ' vertical.
                        UserRebars(i2).X1 = Smin.x + a * (i1 + 1)
                        UserRebars(i2).X2 = Smin.x + a * (i1 + 1)
                        UserRebars(i2).Y1 = Smax.y - ddd
                        UserRebars(i2).Y2 = Smin.y + ddd
                        UserRebars(i2).nBars = RSleft(i1).N
                    End If
                Next
            End If
            'right
            If RSright IsNot Nothing Then
                i2 = RSright.GetUpperBound(0)
                For i1 = 0 To i2
                    If RSright(i1).N > 0 Then
                        AddReinforcementLine()
                        i2 = UserRebars.Count - 1
                        ddd = (Smax.y - Smin.y) / (RSright(i1).N + 1)
                        UserRebars(i2).R = RSright(i1).R
                        UserRebars(i2).IsCircular = False
                        ' Right layers step leftward from Smax.x, mirroring the left ones.
                        UserRebars(i2).X1 = Smax.x - a * (i1 + 1)
                        UserRebars(i2).X2 = Smax.x - a * (i1 + 1)
                        UserRebars(i2).Y1 = Smax.y - ddd
                        UserRebars(i2).Y2 = Smin.y + ddd
                        UserRebars(i2).nBars = RSright(i1).N
                    End If
                Next
            End If
        End Sub
        ''' <summary>
        ''' Appends a circular layer of nBars bars of MyR centred on Scent; DIAM is a diameter and
        ''' its half goes into the layer's RA.
        ''' </summary>
        Sub AddCircularUserBars(ByRef DIAM As Double, ByRef Scent As sNodeCl, ByRef MyR As Rebar, ByVal nBars As Integer)
            Dim r_diameter As Double = DIAM / 2.0#
            AddReinforcementLine()
            Dim i2 As Integer = UserRebars.Count - 1
            UserRebars(i2).R = MyR
            UserRebars(i2).RA = r_diameter
            UserRebars(i2).IsCircular = True
            UserRebars(i2).nBars = nBars
            UserRebars(i2).X1 = Scent.x
            UserRebars(i2).Y1 = Scent.y
            ' Angles from 0 to 360 make the arc a whole circle.
            UserRebars(i2).ang1 = 0
            UserRebars(i2).ang2 = 360
        End Sub
        ''' <summary>
        ''' Removes the layer at iL; any error from RemoveAt, such as an index outside the list,
        ''' jumps to L0 and the method returns with UserRebars unchanged.
        ''' </summary>
        Sub DeleteUserReinforcementLayer(ByRef iL As Integer)
            On Error GoTo L0
            UserRebars.RemoveAt(iL)
L0:
        End Sub
        ''' <summary>
        ''' Converts the section in place by multiplying each quantity by the factor of its kind: E
        ''' by U.E, inertias by U.I, areas by U.A, lengths by U.D, forces by U.F, moments by U.M and
        ''' strengths by U.fc. Because it multiplies, each call must match exactly one change of
        ''' units; a second call scales again. With DoRound True the listed members are rounded to
        ''' the digit counts in U.
        ''' </summary>
        Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            E *= U.E
            Ixx *= U.I
            Iyy *= U.I
            A *= U.A
            Tf *= U.D
            Tw *= U.D
            Bf *= U.D
            H *= U.D
            Tsection_RBspace *= U.D
            Dinside *= U.D
            If DoRound = True Then
                E = Math.Round(E, U.rE)
                Ixx = Math.Round(Ixx, U.rI)
                Iyy = Math.Round(Iyy, U.rI)
                A = Math.Round(A, U.rA)
                Tf = Math.Round(Tf, U.rD)
                Tw = Math.Round(Tw, U.rD)
                Bf = Math.Round(Bf, U.rD)
                H = Math.Round(H, U.rD)
                Tsection_RBspace = Math.Round(Tsection_RBspace, U.rD)
                Dinside = Math.Round(Dinside, U.rD)
            End If
            ' Nested objects convert through their own routines: the side rebar, then the four
            ' reinforcement set arrays, each of which may be Nothing.
            MOD_Concrete.ModifyUnits_Rebar(Tsection_RBside, U, DoRound)
            ModifyUnits_ReinforcementSet(RSbot, U, DoRound)
            ModifyUnits_ReinforcementSet(RStop, U, DoRound)
            ModifyUnits_ReinforcementSet(RSleft, U, DoRound)
            ModifyUnits_ReinforcementSet(RSright, U, DoRound)
            ' W is a force per length, so it takes the force factor over the length factor; e.g.
            ' U.F=10 and U.L=100 scale W by 0.1.
            W *= U.F / U.L
            Fc *= U.fc
            Fcd *= U.fc
            ' Steel strengths Fy and Fyd use the same stress factor U.fc as the concrete
            ' strengths.
            Fy *= U.fc
            Fyd *= U.fc
            Fall *= U.F
            Fmax *= U.F
            Mmax *= U.M
            Fe3 *= U.fc
            MOD_Concrete.ModifyUnits_Rebar(Rv, U, DoRound)
            Sv *= U.D
            Sh *= U.D
            Sv_crit *= U.D
            Sh_crit *= U.D
            Shear_Spacing *= U.D
            Shear_Spacing_Critical *= U.D
            If DoRound = True Then
                Sv = Math.Round(Sv, U.rD)
                Sh = Math.Round(Sh, U.rD)
            End If
            UnitsConvertArray(Menv, U.M, U.rM, DoRound)
            UnitsConvertArray(Nenv, U.F, U.rF, DoRound)
            VcapX *= U.F
            VcapY *= U.F
            ' UserRebars may be Nothing; for each layer the rebar is converted and the radius, c,
            ' cIsToOuter and end points are scaled by U.D without rounding.
            If UserRebars IsNot Nothing Then
                Dim j As Integer
                For j = 0 To UserRebars.Count - 1
                    MOD_Concrete.ModifyUnits_Rebar(UserRebars(j).R, U, DoRound)
                    UserRebars(j).RA *= U.D
                    UserRebars(j).c *= U.D
                    UserRebars(j).cIsToOuter *= U.D
                    UserRebars(j).X1 *= U.D
                    UserRebars(j).X2 *= U.D
                    UserRebars(j).Y1 *= U.D
                    UserRebars(j).Y2 *= U.D
                Next
            End If
            If SteelBMS IsNot Nothing Then
                If SteelBMS.Count > 0 Then
                    Dim j As Integer
                    For j = 0 To SteelBMS.Count - 1
                        ModifyUnits_SteelPositioned(SteelBMS(j), U, DoRound)
                    Next
                End If
            End If
            ' PRS converts itself last, with the same factors and rounding flag.
            PRS.ModifyUnits(U, DoRound)
        End Sub
        ''' <summary>
        ''' Converts one reinforcement set: its rebar, Ast by U.A, C and Space by U.D, and L1, L2 by
        ''' the length factor U.L. RS is ByRef, so when the array overload passes RS(i1) the element
        ''' itself is updated.
        ''' </summary>
        Sub ModifyUnits_ReinforcementSet(ByRef RS As ReinforcementSet, ByRef U As UnitConversion, ByRef DoRound As Boolean)
            MOD_Concrete.ModifyUnits_Rebar(RS.R, U, DoRound)
            RS.Ast *= U.A
            RS.C *= U.D
            RS.Space *= U.D
            RS.L1 *= U.L
            RS.L2 *= U.L
            If DoRound = True Then
                RS.Ast = Math.Round(RS.Ast, U.rA)
                RS.C = Math.Round(RS.C, U.rD)
                RS.Space = Math.Round(RS.Space, U.rD)
                RS.L1 = Math.Round(RS.L1, U.rL)
                RS.L2 = Math.Round(RS.L2, U.rL)
            End If
        End Sub
        ''' <summary>
        ''' Array overload: a Nothing array is skipped, otherwise every entry from 0 to the upper
        ''' bound goes through the single-set overload.
        ''' </summary>
        Sub ModifyUnits_ReinforcementSet(ByRef RS() As ReinforcementSet, ByRef U As UnitConversion, ByRef DoRound As Boolean)
            If RS IsNot Nothing Then
                Dim i1, i2 As Integer
                i2 = RS.GetUpperBound(0)
                For i1 = 0 To i2
                    ModifyUnits_ReinforcementSet(RS(i1), U, DoRound)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Scales a positioned steel beam's x and y by U.D, rounding when asked, then hands its BM
        ''' to ModMain.ModifyUnits_SteelBeam.
        ''' </summary>
        Sub ModifyUnits_SteelPositioned(ByRef RS As PositionedSteelBeam, ByRef U As UnitConversion, ByRef DoRound As Boolean)
            RS.x *= U.D
            RS.y *= U.D
            If DoRound = True Then
                RS.x = Math.Round(RS.x, U.rD)
                RS.y = Math.Round(RS.y, U.rD)
            End If
            ModMain.ModifyUnits_SteelBeam(RS.BM, U, DoRound)
        End Sub
        ''' <summary>
        ''' Replaces CS with four default beam sections whose index equals Type: 0 rectangular, 1 T,
        ''' 2 reversed T, 3 G. Each takes E and Fc from Concrete(1) and Fy from Ft(0) of
        ''' RebarSteel(2), so both material arrays must reach those indices. Each starts with one
        ''' layer per side at cover 5, two top and two bottom bars, no side bars, two stirrup legs,
        ''' Alpha 90 and Theta 21.8.
        ''' </summary>
        Sub SetDefaultConcreteSections_for_Beams(ByRef CS() As ConcreteSection, ByRef Concrete() As MOD_Materials.StructuralMaterial, ByRef RebarSteel() As MOD_Materials.StructuralMaterial)
            Dim RebarRB As String ' default concrete reinforcement (rebar) for BEAMS
            Dim RebarRBst As String ' default concrete reinforcement (rebar) for BEAMS (for stirrups)
            ' ReDim without Preserve drops whatever CS held, and each slot then gets a fresh
            ' ConcreteSection(0).
            ReDim CS(3)
            Dim i1, i2 As Integer
            For i1 = 0 To 3
                CS(i1) = New ConcreteSection(0)
                ' This index is overwritten below, first per section and then by the final loop.
                CS(i1).RebarMatIndex = 1
            Next
            CS(0).Name = "Rectangular Section"
            CS(0).Type = 0
            CS(0).IsBeam = True
            CS(0).IsColumn = False
            CS(0).ConcMatIndex = 1
            CS(0).RebarMatIndex = 2
            CS(0).E = Concrete(CS(0).ConcMatIndex).E
            CS(0).Ixx = 0
            CS(0).Iyy = 0
            CS(0).Tf = 0
            CS(0).Tw = 25
            CS(0).Bf = 0
            ' H=65 times Tw=25 gives A=1625 for the rectangle; the flanged defaults leave A at 0.
            CS(0).H = 65
            CS(0).A = 1625
            CS(0).Position = 0
            CS(0).reinf_pos = 0
            ' Each side array gets a single entry, index 0, carrying the cover and bar count.
            ReDim CS(0).RStop(0)
            CS(0).RStop(0).C = 5
            ReDim CS(0).RSbot(0)
            CS(0).RSbot(0).C = 5
            ReDim CS(0).RSleft(0)
            CS(0).RSleft(0).C = 5
            ReDim CS(0).RSright(0)
            CS(0).RSright(0).C = 5
            CS(0).RStop(0).N = 2
            CS(0).RSbot(0).N = 2
            CS(0).RSleft(0).N = 0
            CS(0).RSright(0).N = 0
            ' Top, bottom and stirrup rebars set here are replaced by name in the final loop,
            ' while left and right keep Rebars(14).
            CS(0).RStop(0).R = Rebars(14)
            CS(0).RSbot(0).R = Rebars(14)
            CS(0).RSleft(0).R = Rebars(14)
            CS(0).RSright(0).R = Rebars(14)
            CS(0).Rv = New Rebar
            CS(0).Rv = Rebars(12)
            CS(0).Position = 0
            CS(0).reinf_pos = 0
            CS(0).ReinforcementIsDefined = False
            CS(0).UseMultipleLayers = False
            CS(0).nLtop = 0
            CS(0).nLbot = 0
            CS(0).W = 0.0#
            CS(0).Fc = Concrete(CS(0).ConcMatIndex).Fc
            CS(0).Fcd = 0
            CS(0).Fy = RebarSteel(CS(0).RebarMatIndex).Ft(0)
            CS(0).Fyd = 0
            CS(0).Fall = 0
            CS(0).Fmax = 0
            CS(0).Mmax = 0
            CS(0).Sv = 10.0#
            CS(0).Sh = 10.0#
            CS(0).Sv_crit = 10.0#
            CS(0).Sh_crit = 10.0#
            CS(0).IsSpiral = False
            CS(0).N_stirrup_legs = 2
            CS(0).Theta = 21.8
            CS(0).Alpha = 90
            CS(0).TreatAsSlab = False
            CS(0).Shear_Spacing = 10.0#
            CS(0).Shear_Spacing_Critical = 10.0#

            CS(1).Name = "T-Beam Section"
            CS(1).Type = 1
            CS(1).IsBeam = True
            CS(1).IsColumn = False
            CS(1).ConcMatIndex = 1
            CS(1).RebarMatIndex = 2
            CS(1).E = Concrete(CS(1).ConcMatIndex).E
            CS(1).Ixx = 0
            CS(1).Iyy = 0
            CS(1).Tf = 20
            CS(1).Tw = 25.0#
            ' T default: a 100 wide, 20 thick flange over a 25 wide web, 65 high overall.
            CS(1).Bf = 100.0#
            CS(1).H = 65
            CS(1).A = 0
            CS(1).Position = 0
            CS(1).reinf_pos = 0
            ReDim CS(1).RStop(0)
            CS(1).RStop(0).C = 5
            ReDim CS(1).RSbot(0)
            CS(1).RSbot(0).C = 5
            ReDim CS(1).RSleft(0)
            CS(1).RSleft(0).C = 5
            ReDim CS(1).RSright(0)
            CS(1).RSright(0).C = 5
            CS(1).RStop(0).N = 2
            CS(1).RSbot(0).N = 2
            CS(1).RSleft(0).N = 0
            CS(1).RSright(0).N = 0
            CS(1).RStop(0).R = Rebars(14)
            CS(1).RSbot(0).R = Rebars(14)
            CS(1).RSleft(0).R = Rebars(14)
            CS(1).RSright(0).R = Rebars(14)
            CS(1).Rv = New Rebar
            CS(1).Rv = Rebars(12)
            CS(1).Position = 0
            CS(1).reinf_pos = 0
            CS(1).ReinforcementIsDefined = False
            CS(1).UseMultipleLayers = False
            CS(1).nLtop = 0
            CS(1).nLbot = 0
            CS(1).W = 0
            CS(1).Fc = Concrete(CS(1).ConcMatIndex).Fc
            CS(1).Fcd = 0
            CS(1).Fy = RebarSteel(CS(1).RebarMatIndex).Ft(0)
            CS(1).Fyd = 0
            CS(1).Fall = 0
            CS(1).Fmax = 0
            CS(1).Mmax = 0
            CS(1).Sv = 0
            CS(1).Sh = 0
            CS(1).Sv_crit = 0
            CS(1).Sh_crit = 0
            CS(1).IsSpiral = False
            CS(1).N_stirrup_legs = 2
            CS(1).Theta = 21.8
            CS(1).Alpha = 90
            CS(1).TreatAsSlab = False
            CS(1).Shear_Spacing = 10.0#
            CS(1).Shear_Spacing_Critical = 10.0#


            CS(2).Name = "Reversed T-Beam Section"
            CS(2).Type = 2
            CS(2).IsBeam = True
            CS(2).IsColumn = False
            CS(2).ConcMatIndex = 1
            CS(2).RebarMatIndex = 2
            CS(2).E = Concrete(CS(2).ConcMatIndex).E
            CS(2).Ixx = 0
            CS(2).Iyy = 0
            CS(2).Tf = 20
            CS(2).Tw = 25.0#
            ' In the reversed T default Bf equals Tw at 25, unlike the 100 used for the T and G
            ' defaults.
            CS(2).Bf = 25.0#
            CS(2).H = 65
            CS(2).A = 0
            CS(2).Position = 0
            CS(2).reinf_pos = 0
            ReDim CS(2).RStop(0)
            CS(2).RStop(0).C = 5
            ReDim CS(2).RSbot(0)
            CS(2).RSbot(0).C = 5
            ReDim CS(2).RSleft(0)
            CS(2).RSleft(0).C = 5
            ReDim CS(2).RSright(0)
            CS(2).RSright(0).C = 5
            CS(2).RStop(0).N = 2
            CS(2).RSbot(0).N = 2
            CS(2).RSleft(0).N = 0
            CS(2).RSright(0).N = 0
            CS(2).RStop(0).R = Rebars(14)
            CS(2).RSbot(0).R = Rebars(14)
            CS(2).RSleft(0).R = Rebars(14)
            CS(2).RSright(0).R = Rebars(14)
            CS(2).Rv = New Rebar
            CS(2).Rv = Rebars(12)
            CS(2).Position = 0
            CS(2).reinf_pos = 0
            CS(2).ReinforcementIsDefined = False
            CS(2).UseMultipleLayers = False
            CS(2).nLtop = 0
            CS(2).nLbot = 0
            CS(2).W = 0
            CS(2).Fc = Concrete(CS(2).ConcMatIndex).Fc
            CS(2).Fcd = 0
            CS(2).Fy = RebarSteel(CS(2).RebarMatIndex).Ft(0)
            CS(2).Fyd = 0
            CS(2).Fall = 0
            CS(2).Fmax = 0
            CS(2).Mmax = 0
            CS(2).Sv = 0
            CS(2).Sh = 0
            CS(2).Sv_crit = 0
            CS(2).Sh_crit = 0
            CS(2).IsSpiral = False
            CS(2).N_stirrup_legs = 2
            CS(2).Theta = 21.8
            CS(2).Alpha = 90
            CS(2).TreatAsSlab = False
            CS(2).Shear_Spacing = 10.0#
            CS(2).Shear_Spacing_Critical = 10.0#

            CS(3).Name = "G-Beam Section"
            CS(3).Type = 3
            CS(3).IsBeam = True
            CS(3).IsColumn = False
            CS(3).ConcMatIndex = 1
            CS(3).RebarMatIndex = 2
            CS(3).E = Concrete(CS(3).ConcMatIndex).E
            CS(3).Ixx = 0
            CS(3).Iyy = 0
            CS(3).Tf = 20
            CS(3).Tw = 25.0#
            ' The G default repeats the T default's dimensions and differs only in Name and Type.
            CS(3).Bf = 100.0#
            CS(3).H = 65
            CS(3).A = 0
            CS(3).Position = 0
            CS(3).reinf_pos = 0
            ReDim CS(3).RStop(0)
            CS(3).RStop(0).C = 5
            ReDim CS(3).RSbot(0)
            CS(3).RSbot(0).C = 5
            ReDim CS(3).RSleft(0)
            CS(3).RSleft(0).C = 5
            ReDim CS(3).RSright(0)
            CS(3).RSright(0).C = 5
            CS(3).RStop(0).N = 2
            CS(3).RSbot(0).N = 2
            CS(3).RSleft(0).N = 0
            CS(3).RSright(0).N = 0
            CS(3).RStop(0).R = Rebars(14)
            CS(3).RSbot(0).R = Rebars(14)
            CS(3).RSleft(0).R = Rebars(14)
            CS(3).RSright(0).R = Rebars(14)
            CS(3).Rv = New Rebar
            CS(3).Rv = Rebars(12)
            CS(3).Position = 0
            CS(3).reinf_pos = 0
            CS(3).ReinforcementIsDefined = False
            CS(3).UseMultipleLayers = False
            CS(3).nLtop = 0
            CS(3).nLbot = 0
            CS(3).W = 0
            CS(3).Fc = Concrete(CS(3).ConcMatIndex).Fc
            CS(3).Fcd = 0
            CS(3).Fy = RebarSteel(CS(3).RebarMatIndex).Ft(0)
            CS(3).Fyd = 0
            CS(3).Fall = 0
            CS(3).Fmax = 0
            CS(3).Mmax = 0
            CS(3).Sv = 0
            CS(3).Sh = 0
            CS(3).Sv_crit = 0
            CS(3).Sh_crit = 0
            CS(3).IsSpiral = False
            CS(3).N_stirrup_legs = 2
            CS(3).Theta = 21.8
            CS(3).Alpha = 90
            CS(3).TreatAsSlab = False
            CS(3).Shear_Spacing = 10.0#
            CS(3).Shear_Spacing_Critical = 10.0#
            ' rebar changes --------------------------------------
            RebarRB = Chr(216) & "12"
            RebarRBst = Chr(216) & "8"
            'Set Rebar Here
            i2 = CS.GetUpperBound(0)
            For i1 = 0 To i2
                ' Runs over every section from 0 to the upper bound of CS, so all four get the
                ' same bar choices.
                CS(i1).RStop(0).R = RebarFrom(Rebars, RebarRB)
                CS(i1).RSbot(0).R = RebarFrom(Rebars, RebarRB)
                CS(i1).Rv = RebarFrom(Rebars, RebarRBst)
                ' Caps the rebar material index at 2 so it stays inside RebarSteel; with an upper
                ' bound of 1 the index becomes 1.
                CS(i1).RebarMatIndex = Math.Min(2, RebarSteel.GetUpperBound(0))
            Next
        End Sub

    End Class


End Module
End Namespace
