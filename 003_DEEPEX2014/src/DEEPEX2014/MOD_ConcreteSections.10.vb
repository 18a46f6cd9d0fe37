' Sets up and analyses a rectangular reinforced concrete section with one default layer of bars at
' top and bottom. RECT_IgrossXX gives the transformed gross inertia and returns the centroid depth
' and equivalent area, which McrackingRECT uses for the cracking moment.
' FindNeutralAxisRectSimpleDepth gives the cracked neutral-axis depth that RECT_IcrackXXSimple and
' RECT_fsReinforcementSimple take as nAdepth. The cracked methods read only the first layer of the
' chosen face.
Namespace DEEPEX2014
Partial Module MOD_ConcreteSections

    Partial Public Class ConcreteSection
        Public Sub SetDefaultRectangularSection(ByRef Huser As Double, ByRef Buser As Double, ByRef MyR As MOD_Concrete.Rebar, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal spaceBars As Double)
            Me.Type = SectionType.Rectangular
            Me.H = Huser
            Me.Bf = Buser
            Me.Tw = Me.Bf
            Me.A = Me.Return_Area(False, MyI)
            Me.UseMultipleLayers = False
            Me.UseUserRebars = False
            ' ReDim Preserve to index 0 keeps the first layer and drops any others.
            ReDim Preserve Me.RSbot(0)
            ReDim Preserve Me.RStop(0)
            Dim defaultC As Double = 3.5
            If MyI.UnitSystem > 1 Then defaultC = MyI.ConvLD * 0.1 ' conversion from cm/mm/inches to feet/m
            ' Bar count is width over spacing and is not rounded, so it can be fractional, but
            ' never below one: Bf=30, spaceBars=10 gives 3, and Bf=5 gives 1.
            Me.RSbot(0).R = MyR : Me.RSbot(0).N = Math.Max(Me.Bf / spaceBars, 1.0) : Me.RSbot(0).C = defaultC
            Me.RStop(0).R = MyR : Me.RStop(0).N = Math.Max(Me.Bf / spaceBars, 1.0) : Me.RStop(0).C = defaultC
        End Sub
        ''' <summary>
        ''' Only the gross concrete A and Ixx are recomputed; the existing rebar layers are left as
        ''' they are.
        ''' </summary>
        Public Sub ResetRectangularDimensions(ByRef Huser As Double, ByRef BfUser As Double)
            Me.Type = SectionType.Rectangular
            Me.H = Huser
            Me.Bf = BfUser
            Me.Tw = BfUser
            Me.A = Me.Bf * Me.H
            Me.Ixx = Me.Bf * (Me.H ^ 3) / 12.0
        End Sub
        Public Function RECT_IgrossXX(ByRef aE As Double, ByRef xU As Double, ByRef Aeq As Double) As Double
            Dim Ast_top As Double, Ast_bot As Double
            Dim M1 As Double, M2 As Double, M31 As Double, M32 As Double
            Dim Ixx As Double
            ' M1 and M2 are first moments about the top fibre of the extra (aE-1) steel area; top
            ' bars sit at depth C and bottom bars at H-C.
            For Each Rs In Me.RStop
                Ast_top = Ast_top + Rs.N * Rs.R.Ast
                M1 = M1 + Rs.N * Rs.Ast * (aE - 1.0) * Rs.C
            Next
            For Each Rs In Me.RSbot
                Ast_bot = Ast_bot + Rs.N * Rs.R.Ast
                M2 = M2 + Rs.N * Rs.Ast * (aE - 1.0) * (Me.H - Rs.C)
            Next
            'NOTE that reinforcement surrounding option are not considered for computing  the gross moment of inertia
            '  the approximation is irrelevant, given the inaccuracies in defining the composite behaviour of concrete and steel
            Aeq = Me.Bf * Me.H + (aE - 1.0) * (Ast_top + Ast_bot)
            ' xU is the centroid depth from the top, returned ByRef with Aeq. With Bf=1, H=2 and
            ' no steel, Aeq=2 and xU=1.
            xU = (Me.Bf * Me.H ^ 2 / 2.0 + M2 + M1) / Aeq
            'Step 2) the Gross moment of inertia
            For Each Rs In Me.RStop
                M31 = M31 + Rs.N * Rs.R.Ast * (xU - Rs.C) ^ 2
            Next
            For Each Rs In Me.RSbot
                M32 = M32 + Rs.N * Rs.R.Ast * (Me.H - Rs.C - xU) ^ 2
            Next
            ' Parallel-axis sum of the concrete rectangle and the transformed steel about xU. The
            ' no-steel example gives 8/12=0.667.
            Ixx = (Me.Bf * (Me.H ^ 3) / 12.0) + Me.Bf * Me.H * (Me.H / 2.0 - xU) ^ 2 + (aE - 1.0) * (M31 + M32)
            RECT_IgrossXX = Ixx
        End Function
        Public Function McrackingRECT(ByRef fctm As Double, ByRef Igross As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Nu As Double, ByRef Aeq As Double, ByRef distanceToEdgeFromNA As Double) As Double
            Dim M As Double
            ' A positive Nu adds Nu/Aeq to the tensile strength, which raises the cracking moment.
            M = (fctm * MyI.ConvFY + Nu / Aeq) * Igross / distanceToEdgeFromNA
            M = M * MyI.ConvDX
            McrackingRECT = M
        End Function
        Public Function RECT_IcrackXXSimple(ByRef aE As Double, ByRef OptLookAtTop As Boolean, ByRef nAdepth As Double) As Double
            Dim As_reb As Double, d As Double
            If OptLookAtTop Then
                As_reb = Me.RStop(0).N * Me.RStop(0).R.Ast
                d = Me.H - Me.RStop(0).C ' assuming a single layer
            Else
                As_reb = Me.RSbot(0).N * Me.RSbot(0).R.Ast
                d = Me.H - Me.RSbot(0).C ' assuming a single layer
            End If
            Dim xU As Double = nAdepth  ' initial approximation
            ' Cracked inertia about the neutral axis: the compression block Bf*x^3/3 plus the
            ' transformed tension steel. Compression steel is not included.
            Dim Ixx As Double = Me.Bf * (xU ^ 3) / 3.0 + aE * As_reb * (d - xU) ^ 2
            RECT_IcrackXXSimple = Ixx
        End Function

        Public Function FindNeutralAxisRectSimpleDepth(ByRef aE As Double, ByRef OptLookAtTop As Boolean) As Double
            Dim d As Double, a As Double, b As Double
            If OptLookAtTop Then
                a = Me.Bf / (aE * Me.RStop(0).N * Me.RStop(0).R.Ast)
                d = Me.H - Me.RStop(0).C ' assuming a single layer
            Else
                a = Me.Bf / (aE * Me.RSbot(0).N * Me.RSbot(0).R.Ast)
                d = Me.H - Me.RSbot(0).C ' assuming a single layer
            End If
            ' Root of Bf*x^2/2 = aE*As*(d-x). With Bf=100, aE=10 and As=5, a=2; with d=4,
            ' x=(sqrt(17)-1)/2=1.56. With zero bar area the result is not finite.
            b = (Math.Sqrt(2.0 * a * d + 1.0) - 1.0) / a
            FindNeutralAxisRectSimpleDepth = b
        End Function
        Public Function RECT_fsReinforcementSimple(ByRef aE As Double, ByRef M_dx_forceUnits As Double, ByRef OptLookAtTop As Boolean, ByRef nAdepth As Double) As Double
            Dim As_reb As Double, d As Double
            If OptLookAtTop Then
                As_reb = Me.RStop(0).N * Me.RStop(0).R.Ast
                d = Me.H - Me.RStop(0).C ' assuming a single layer
            Else
                As_reb = Me.RSbot(0).N * Me.RSbot(0).R.Ast
                d = Me.H - Me.RSbot(0).C ' assuming a single layer
            End If
            Dim xU As Double = nAdepth  ' initial approximation
            ' The lever arm d-x/3 comes from the triangular compression block. With M=1000, As=5,
            ' d=4 and x=1.56, the stress is 1000/17.4=57.5.
            Dim sigma_s As Double = M_dx_forceUnits / (As_reb * (d - xU / 3.0))
            RECT_fsReinforcementSimple = sigma_s
        End Function


    End Class

    ''' <summary>
    ''' Holds a steel beam together with its x and y position and an IsInternal flag.
    ''' </summary>
    Public Structure PositionedSteelBeam
        Public BM As MOD_SteelBeams.SteelBeam
        Public x As Double
        Public y As Double
        Public IsInternal As Boolean
    End Structure

End Module
End Namespace
