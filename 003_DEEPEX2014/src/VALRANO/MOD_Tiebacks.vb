' Defines the tieback section record and the routines that size, check, draw, print, store and
' compare tieback sections for the wall design sections. Supports point at a section through their
' Index into a Tieback array, so a change to one array entry reaches every support that uses that
' index. Structural redesign gathers the supports that share a section, sizes the tendon area with
' Tieback_Amin for the governing load, and writes the new Fall into their PallSTR values and
' stress ratios. Geotechnical redesign searches for a fixed length with Tieback_GEO_Redesign,
' which gets capacity from Tieback_CAPG, then copies Lfix to the sharing supports before
' Update_SupportDesign recalculates each stage. Capacities rely on the global tables SteelCodes,
' SoilCodes, Rebars and UnitConvert, and sections are saved either as XML elements or as
' version-gated delimited text, with unit conversion on import.
Namespace DEEPEX2014
Public Module MOD_Tiebacks

    Public ShowTiebackDimensions As Boolean = False
    ''' <summary>
    ''' Default strand area factor used by the two-argument
    ''' RecheckStrandTiebacksForAreaEffectiveneness; TiebackEffectiveAreaFactor passes it on only
    ''' for strand sections whose Fy is above the code minimum, and
    ''' RecheckStrandTiebackForAreaEffectiveness then multiplies the gross strand area by it.
    ''' </summary>
    Public TiebackStrandEffectiveAreaFactor As Double = 0.76748
    ''' <summary>
    ''' One tieback section: geometry, materials, capacities and bond settings. Because it is a
    ''' Structure, assignments such as newTB = TB(i) in Redesign_TiebackSupportSingleDS and T2(i) =
    ''' T1(i) in TiebackCopyArray copy every field, so routines that change a section take it ByRef
    ''' or write it back into the array.
    ''' </summary>
    Public Structure Tieback

        Dim Name As String 'tieback name
        Dim StrandColor As Color 'strand color
        Dim FixColor As Color 'FIX color

        ''' <summary>
        ''' Tieback_Amin and RecheckTiebackCapacity both build Fmax and Fall with TiebackFmax as
        ''' factor * Afree * Fy: Fmax with the ultimate steel code factor Rtb and Fall with the
        ''' allowable factor, so after a redesign Fall/Fmax equals that factor ratio.
        ''' </summary>
        Dim Fmax As Double 'Fmax limited by Fy
        Dim Fall As Double 'Fal limted by full strength
        ''' <summary>
        ''' The GEO pair is printed only when UserGeoCap is set, and Tieback_GEO_Redesign refuses to
        ''' redesign a section with UserGeoCap.
        ''' </summary>
        Dim FmaxGEO As Double 'Fmax limited by Gcapacity
        Dim FallGEO As Double 'Fal limited by Gcapacity

        ''' <summary>
        ''' Default geotechnical factor in Tieback_GEO_Redesign when the governing stage has no user
        ''' GEO factor; code settings can force it to 1.
        ''' </summary>
        Dim FSgeo As Double 'safety factor for capacity
        Dim UserGeoCap As Boolean 'add 07.09.04
        Dim IsPressured As Boolean 'tieback is pressured
        Dim Pressure As Double 'pressure level
        Dim Efree As Double 'Modulus elasticity of strands
        ''' <summary>
        ''' Held as Double but used as a count through CInt; a value of 1 sends Tieback_Amin to
        ''' single-bar selection, and Tieback_Amin writes the rounded count back here.
        ''' </summary>
        Dim Nstrands As Double 'number of strands (Nstr*Nmat=NstrandALL)
        Dim Dstrand As Double 'diameter of the strand
        Dim Dinternal As Double 'diameter of the internal part (for micropiles)
        ''' <summary>
        ''' Tieback_Amin rounds the required area up to a whole multiple of Astrand;
        ''' RecheckStrandTiebackForAreaEffectiveness rebuilds it from Dstrand and Dinternal.
        ''' </summary>
        Dim Astrand As Double 'strand area unstressed
        Dim Fy As Double 'Yield strength of strand
        ''' <summary>
        ''' Afree feeds TiebackFmax, TiebackEA and the FEM area, and is one of the keys in
        ''' ReturnTiebackMatchingIndex.
        ''' </summary>
        Dim Afree As Double 'unstressed area of tiebacks= Nstrands*Asrand
        Dim Efix As Double 'fixed zone modulus elasticity
        Dim Afix As Double 'fixed zone area 
        ''' <summary>
        ''' Dfix sets the drawn pen width of the fixed zone, the grout additions in
        ''' TiebackSetFEMproperties, and is a matching key in ReturnTiebackMatchingIndex.
        ''' </summary>
        Dim Dfix As Double 'fixed zone diameter

        Dim Fc As Double 'compression strength of the mortar
        ''' <summary>
        ''' Multiplies Afree * Fy to give Fall; RecheckTiebackCapacity replaces any value above 1
        ''' with the steel code allowable factor.
        ''' </summary>
        Dim AllSTR As Double 'ALPHA coefficient to be used to calculate tiebacks allowable stress for STR phase
        Dim UseDFR_mult As Boolean 'same DFR as support
        Dim DFRmult As Double 'modif factor
        Dim UseC_mult As Boolean 'USE MODIF FACTIOR
        Dim Cmult As Double 'adhesion modiF factor
        Dim UseAdhesionFactors As Boolean 'USE NON-0LINEAR LOAD TRANSFER RELATIONSHIP MODIF.FACTORS
        ''' <summary>
        ''' Trilinear breakpoints used by TB_AdhesionTB: factor aC1 at or below Clim1, aC2 at or
        ''' above Clim2, linear in between. ModifyUnits_Tieback scales Clim1 and Clim2 as stresses
        ''' but leaves aC1 and aC2 unchanged.
        ''' </summary>
        Dim Clim1 As Double
        Dim aC1 As Double
        Dim Clim2 As Double
        Dim aC2 As Double

        Dim UseWire As Boolean 'is a WIREmesh defined in rock
        Dim UseHelical As Boolean 'helical piles
        Dim Helical_Index As Integer
        ''' <summary>
        ''' Index into the concrete material list (P3.Concrete in TiebackSetFEMproperties);
        ''' TiebackFromDatabase caps it at the last available entry.
        ''' </summary>
        Dim ConcMatIndex As Integer 'Index of the concrete material
        Dim RebarMatIndex As Integer 'index of the rebar material

        Dim BarName As String 'Designation of the tieback material. Ex: 1 3/8 inch Dywidag, GR150. Updated for version 8.095
        Dim Manufacturer As String 'version 8.182
        Dim Telephone As String 'version 8.182
        Dim ManWeb As String 'version 8.182
        Dim ManCountry As String 'version 8.182


        ''' <summary>
        ''' Tieback_SetSxxZxxIxx fills these from Dstrand and Dinternal for types other than 3 and
        ''' 4, and sets the y values equal to the x values.
        ''' </summary>
        Dim Ixx As Double 'section properties
        Dim Sxx As Double
        Dim Zxx As Double
        Dim MUxx As Double
        Dim VUxx As Double
        Dim Iyy As Double 'section properties
        Dim Syy As Double
        Dim Zyy As Double
        Dim MUyy As Double
        Dim Vuyy As Double

        ''' <summary>
        ''' Besides the values in the trailing note, ReturnTiebackDescription labels 3 as a
        ''' micropile with pipe and 4 as a micropile with H beam; only Type 0 receives the strand
        ''' area factor, and Type 4 gets no grout addition in TiebackSetFEMproperties.
        ''' </summary>
        Dim Type As Integer 'distinguish between strand tiebacks, Rebar tiebacks, mini-piles 0 is for strands, 1 for rebar, 2 for undefined, 
        Dim BeamDes As String 'Designation of the tieback for H beam bars
        ''' <summary>
        ''' Selects the branch in TB_AdhesionTB using the constants below; the driven-pile mode is
        ''' acted on only by the seven-argument overload.
        ''' </summary>
        Dim Adhesion_Mode As Integer 'the adhesion factor formulation to apply
        Const Adhesion_Mode_Trilinear As Integer = 0 'trilinear shear transfer model
        Const Adhesion_Mode_SingleFactor As Integer = 1 'single fricion factor
        Const Adhesion_Mode_Hyperbolic As Integer = 2 '1.12/adhesion KIP/IN/IN adhesion in LFD
        Const Adhesion_Mode_FHWA_GEC8_CFA As Integer = 3 'FHWA GEC 8, FHWA-NHI-10-036
        Const Adhesion_Mode_FHWA_GEC10_DRILLED As Integer = 4 'FHWA GEC 10, FHWA-NHI-10-016
        Const Adhesion_Mode_AASHTO_DrivenPiles As Integer = 5 'AASHTO driven piles


    End Structure

    'Adhesion factor formulation
    Function TB_AdhesionTB(ByRef TB As Tieback, ByVal c As Double, ByRef MyI As ProjectInformation) As Double
        ' Returns the adhesion reduction factor for shear stress c. Any mode without a branch
        ' here, including the driven-pile mode, keeps the default 1; the seven-argument overload
        ' falls back to this overload for every case it does not handle itself.
        Dim C1 As Double
        C1 = 1
        Select Case TB.Adhesion_Mode
            Case Tieback.Adhesion_Mode_Trilinear
                ' Example with Clim1=1, aC1=1, Clim2=3, aC2=0.5: c=0.5 gives 1, c=2 gives
                ' 1+(2-1)*(0.5-1)/(3-1)=0.75, c=4 gives 0.5. When Clim1 equals Clim2 the middle
                ' condition cannot hold, so the interpolation never divides by zero.
                If c <= TB.Clim1 Then C1 = TB.aC1
                If (c > TB.Clim1) And (c < TB.Clim2) Then C1 = TB.aC1 + (c - TB.Clim1) * (TB.aC2 - TB.aC1) / (TB.Clim2 - TB.Clim1)
                If c >= TB.Clim2 Then C1 = TB.aC2
            Case Tieback.Adhesion_Mode_SingleFactor
                C1 = TB.Cmult
            Case Tieback.Adhesion_Mode_Hyperbolic
                ' The factor is K/c clamped to the range 0.25 to 3; c of zero or below leaves the
                ' default 1. With K=1.12 in unit system 1, c=0.5 gives 2.24, c=0.2 gives 5.6
                ' capped at 3, and c=10 gives 0.112 raised to 0.25.
                If c > 0 Then
                    Dim K As Double = 1.12
                    If MyI.UnitSystem = 2 Then K = 56.2
                    ' For unit systems above 2 the unit system 2 constant is rescaled by the ratio
                    ' of the S factors of UnitConvert(1) and the project's own entry.
                    If MyI.UnitSystem > 2 Then K = 56.2 * UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S
                    C1 = K / c
                    C1 = Math.Min(C1, 3)
                    C1 = Math.Max(C1, 1 / 4)
                End If
            Case Tieback.Adhesion_Mode_FHWA_GEC8_CFA
                ' Both FHWA modes delegate to helper classes created for each call and return
                ' their alpha directly.
                Dim myCFA As New FHWA_CFA_Methods
                C1 = myCFA.FHWA_adhesion_alpha(c, MyI)
            Case Tieback.Adhesion_Mode_FHWA_GEC10_DRILLED
                Dim myDRILLED As New FHWA_DRILLED_PILE_METHODS
                C1 = myDRILLED.FHWA_adhesion_alpha(c, MyI) 'adhesion reducation factor used to estimate the pile capacity from the cone results

        End Select

        Return C1

    End Function
    ''' <summary>
    ''' Overload used when soil layer, depth and pile data are at hand. The driven-pile mode divides
    ''' the NorlundMethod adhesion by c when c&gt;0 and returns it undivided otherwise. The drilled
    ''' mode uses FHWA_IGM_Alpha from the layer's RockQu, FR, RQD and joint flag only for SoilType 4
    ''' with c and FR both positive; every other case goes to the three-argument overload.
    ''' </summary>
    Function TB_AdhesionTB(ByRef TB As Tieback, ByVal c As Double, ByRef PILE_MAT As Integer, ByRef LbyD As Double, ByRef MySL As Soil, ByRef MyDepth As Double, ByRef MyI As ProjectInformation) As Double
        Select Case TB.Adhesion_Mode
            Case Tieback.Adhesion_Mode_AASHTO_DrivenPiles
                Dim myNorMethod As New NorlundMethod
                TB_AdhesionTB = myNorMethod.Pile_Adhesion(c, MyI, PILE_MAT, LbyD)
                If c > 0 Then TB_AdhesionTB = TB_AdhesionTB / c
            Case Tieback.Adhesion_Mode_FHWA_GEC10_DRILLED
                If MySL.SoilType = 4 And c > 0 And MySL.FR > 0 Then
                    Dim myDRILLED As New FHWA_DRILLED_PILE_METHODS
                    TB_AdhesionTB = myDRILLED.FHWA_IGM_Alpha(MySL.RockQu, MyI, MySL.FR, MySL.RQD, MySL.Rock_JointsOpen, 150, MyDepth)
                Else
                    TB_AdhesionTB = TB_AdhesionTB(TB, c, MyI)
                End If

            Case Else
                TB_AdhesionTB = TB_AdhesionTB(TB, c, MyI)
        End Select


    End Function
    'max allowable tieback load
    Function TiebackFmax(ByRef MyTB As Tieback, ByRef MyI As ProjectInformation,
            ByRef FI As Double) As Double
        ' Capacity = FI * Afree * Fy * ConvE * ConvAE, floored at 0 and rounded to 2 decimals.
        ' Example: FI=0.6, Afree=1.736, Fy=270 with both conversions 1 gives 281.23. FI is the
        ' ultimate factor Rtb when filling Fmax and the allowable factor when filling Fall.
        Dim S As Double = FI * MyTB.Afree * MyTB.Fy * MyI.ConvE * MyI.ConvAE
        S = Math.Max(S, 0)
        Return Math.Round(S, 2)

    End Function
    'tieback allowable capacity
    Function TiebackFall(ByRef R As Double, ByRef F As Double) As Double
        ' Multiplies R by F and rounds to 2 decimals; both arguments are ByRef but neither is
        ' changed.
        Return Math.Round(R * F, 2)
    End Function
    ''' <summary>
    ''' Fills section moduli and inertia through PipeSxx, PipeZ and PipeI with outer diameter
    ''' Dstrand and wall thickness half of Dstrand minus Dinternal, so Dinternal=0 gives a thickness
    ''' equal to the radius. Types 3 and 4 keep their stored values. StringToTieback calls this for
    ''' records that carry no section properties.
    ''' </summary>
    Function Tieback_SetSxxZxxIxx(ByRef T As Tieback, ByRef MyI As ProjectInformation)
        Dim Tinternal As Double = 0.5 * (T.Dstrand - T.Dinternal)
        If T.Type = 3 Or T.Type = 4 Then 'mini-piles, no need to calculate sxx

        Else
            ' Rounding digits are four more than the project's section property setting, so small
            ' bar properties keep their significant figures.
            T.Sxx = PipeSxx(T.Dstrand, Tinternal, MyI.RoundSX + 4)
            T.Zxx = PipeZ(T.Dstrand, Tinternal, MyI.RoundSX + 4)
            T.Ixx = PipeI(T.Dstrand, Tinternal, MyI.RoundIX + 4)
            T.Syy = T.Sxx
            T.Zyy = T.Zxx
            T.Iyy = T.Ixx
        End If
    End Function
    ''' <summary>
    ''' return modif factor for strand strange offshore code
    ''' </summary>
    ''' <param name="T"></param>
    ''' <param name="MyI"></param>
    ''' <param name="mStrands"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function TiebackEffectiveAreaFactor(ByRef T As Tieback, ByRef MyI As ProjectInformation, ByRef mStrands As Double)
        ' Returns mStrands for strand sections (Type 0) whose Fy is above the minimum, otherwise
        ' 1. The minimum 250 is in the stress units of UnitConvert(0) and is converted by the
        ' ratio of fc factors for other systems. Example in unit system 1: Fy=270 returns
        ' mStrands, while Fy=250 returns 1 because the test is strictly greater.
        TiebackEffectiveAreaFactor = 1
        If T.Type = 0 Then 'strand
            Dim MyFy As Double = T.Fy
            Dim FYmin As Double = 250 'ksi 1724/1000 min 6.1.2.2
            If MyI.UnitSystem > 1 Then FYmin = FYmin * UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc 'convert to SI
            If MyFy > FYmin Then TiebackEffectiveAreaFactor = mStrands
        End If
    End Function
    ''' <summary>
    ''' Applies the module default TiebackStrandEffectiveAreaFactor to every section; a Nothing
    ''' array is ignored.
    ''' </summary>
    Sub RecheckStrandTiebacksForAreaEffectiveneness(ByRef T() As MOD_Tiebacks.Tieback, ByRef MyI As ProjectInformation)
        If T Is Nothing Then Exit Sub
        Dim iUB As Integer = T.GetUpperBound(0)
        For i As Integer = 0 To iUB
            RecheckStrandTiebackForAreaEffectiveness(T(i), TiebackStrandEffectiveAreaFactor, MyI)
        Next
    End Sub
    ''' <summary>
    ''' Same loop as the overload above, with a factor supplied by the caller.
    ''' </summary>
    Sub RecheckStrandTiebacksForAreaEffectiveneness(ByRef T() As MOD_Tiebacks.Tieback, ByRef MyFactor As Double, ByRef MyI As ProjectInformation)
        If T Is Nothing Then Exit Sub
        Dim iUB As Integer = T.GetUpperBound(0)
        For i As Integer = 0 To iUB
            RecheckStrandTiebackForAreaEffectiveness(T(i), MyFactor, MyI)
        Next
    End Sub
    ''' <summary>
    ''' Replaces the strand area by the factored gross area and recomputes Afree, Fall and Fmax.
    ''' Because Astrand is rebuilt from Dstrand and Dinternal and not from the current Astrand,
    ''' running this twice does not compound the factor. Example: Dstrand=0.6, Dinternal=0 and
    ''' factor 0.76748 give Astrand=0.2170, and four strands give Afree=0.868.
    ''' </summary>
    Sub RecheckStrandTiebackForAreaEffectiveness(ByRef T As Tieback, ByRef StrandEffect As Double, ByRef MyI As ProjectInformation)
        If T.Type <> 0 Then Exit Sub
        Dim mStrand As Double = TiebackEffectiveAreaFactor(T, MyI, StrandEffect)
        ' A factor of exactly 1, from a non-strand section or an Fy at or below the minimum,
        ' leaves the stored areas and capacities untouched.
        If mStrand = 1 Then Exit Sub
        T.Astrand = mStrand * (T.Dstrand ^ 2 - T.Dinternal ^ 2) * Math.PI / 4
        T.Afree = T.Nstrands * T.Astrand
        ' Fall uses AllSTR and ConvFY, while Fmax here takes a fixed 0.8 of Afree * Fy, unlike
        ' Tieback_Amin, which takes the ultimate factor from the steel code.
        T.Fall = Math.Round(T.AllSTR * T.Afree * T.Fy * MyI.ConvFY, 2)
        T.Fmax = Math.Round(0.8 * T.Afree * T.Fy * MyI.ConvFY, 2)
    End Sub
    ''' <summary>
    ''' Axial stiffness Afree * Efree * ConvFY, optionally per unit spacing and scaled by the
    ''' support's stiffness adjustment. Example: Afree=0.868, Efree=28500, ConvFY=1 gives 24738;
    ''' spacing S=8 gives 3092.25; a 50 percent adjustment gives 1546.13.
    ''' </summary>
    Function TiebackEA(ByRef TB As MOD_Tiebacks.Tieback, ByRef SP As MOD_Supports.Support, ByRef MyI As MODprojectInfo.ProjectInformation, Optional ByVal CalcByUnitSpacing As Boolean = False) As Double

        'calc KN prestress force
        Dim F As Double

        F = TB.Afree * TB.Efree
        F *= MyI.ConvFY

        ' Dividing by the support spacing S turns the stiffness of one anchor into stiffness per
        ' unit of spacing.
        If CalcByUnitSpacing Then
            F *= 1 / SP.S
        End If

        'modify stiffness
        Dim myPercent As Double = SP.StiffAdjustPercent / 100
        ' With AdjustStiffness off the stored percent is ignored and the stiffness is used
        ' unscaled.
        If SP.AdjustStiffness = False Then myPercent = 1

        F *= myPercent

        TiebackEA = F


    End Function

    ''' <summary>
    ''' Draws one anchor in plan: the head at (Xcoord, Ycoord), the end of the free zone and the end
    ''' of the fixed zone along the plan direction THETArad. World values become pixels as (value -
    ''' origin) * scale * direction, offset by Xo and Yo.
    ''' </summary>
    Sub DrawPlan_Tieback(ByRef g As Graphics, ByRef MySP As Support,
            ByRef MyTB As Tieback, ByRef MyStage As Integer, ByRef Xo As Integer, ByRef Yo As Integer,
            ByRef Ycoord As Double, ByRef MyG As GraphSetting,
            ByVal MyI As ProjectInformation, ByRef Xcoord As Double,
            ByRef THETArad As Double)

        Dim X1, Y1, X2, Y2, X3, Y3 As Integer

        Dim MyPen As New Pen(Color.DimGray)
        Dim Xst, Yst As Single
        Dim MyBrush As New SolidBrush(Color.Black)
        Dim Pa, Pb As PointF

        'fixed length points
        Dim Scalex = MyG.ScaleX, Scaley = MyG.ScaleY
        Dim CX, CY As Integer
        Dim Xmin As Double, Ymin As Double
        ' Reversed axes flip the sign CX or CY and measure from Xmax or Ymax, so the largest
        ' coordinate lands at the pixel offset.
        If Not MyG.ReverseX Then
            CX = 1
            Xmin = MyG.Xmin
        Else
            CX = -1
            Xmin = MyG.Xmax
        End If
        If Not MyG.ReverseY Then
            CY = 1
            Ymin = MyG.Ymin
        Else
            CY = -1
            Ymin = MyG.Ymax
        End If

        'definition 1-free zone, 2- fixed zone
        X1 = CInt(Xo + (Xcoord - Xmin) * CX * Scalex)
        ' Point 1 is the anchor head at the support location.
        Y1 = CInt(Yo + (Ycoord - Ymin) * CY * Scaley)


        'rotation of the free zone
        X2 = CInt(Xo + (Xcoord + MySP.Lfree * Math.Cos(MySP.Angle * Math.PI / 180) * Math.Cos(THETArad) - Xmin) * CX * Scalex)
        ' Point 2 ends the free zone. The inclination Angle (degrees) enters only through its
        ' cosine, giving the plan length of the inclined zone, and THETArad splits that length
        ' into x and y.
        Y2 = CInt(Yo + (Ycoord + MySP.Lfree * Math.Cos(MySP.Angle * Math.PI / 180) * Math.Sin(THETArad) - Ymin) * CY * Scaley)

        'rotation of the fixed zone
        X3 = CInt(Xo + (Xcoord + (MySP.Lfree + MySP.Lfix) * Math.Cos(MySP.Angle * Math.PI / 180) * Math.Cos(THETArad) - Xmin) * CX * Scalex)
        ' Point 3 ends the fixed zone, Lfree+Lfix along the same direction, so the segment from 2
        ' to 3 is the fixed zone.
        Y3 = CInt(Yo + (Ycoord + (MySP.Lfix + MySP.Lfree) * Math.Cos(MySP.Angle * Math.PI / 180) * Math.Sin(THETArad) - Ymin) * CY * Scaley)

        'draw the anchor
        MyPen.Color = Color.DimGray
        MyPen.DashStyle = Drawing2D.DashStyle.Dash
        ' Active stage: a solid black pass first, then the same segment redrawn in FixColor with a
        ' pen 2 pixels narrower (at least 6), which leaves a black border around the fixed zone.
        ' Inactive stage: only the narrower dashed dark gray pass is drawn.
        If MySP.IsActive(MyStage) = True Then
            MyPen.DashStyle = Drawing2D.DashStyle.Solid
            MyPen.Color = Color.Black

            'draw anchor fixed zone
            If MyI.UnitSystem = 1 Then
                ' Pen width follows Dfix with a minimum of 8; outside unit system 1 Dfix is
                ' divided by 100 first. Example in unit system 1: Dfix=6 gives 8, then 6 for the
                ' fill pass; Dfix=15 gives 15, then 13.
                MyPen.Width = Math.Max(8, MyTB.Dfix)
            Else
                MyPen.Width = Math.Max(8, MyTB.Dfix / 100)
            End If

            g.DrawLine(MyPen, X3, Y3, X2, Y2) 'fixed zone
            MyPen.Color = MyTB.FixColor

        End If
        ' For an inactive support the pen still has its default width, so this line sets it to 6.
        MyPen.Width = Math.Max(MyPen.Width - 2, 6)
        g.DrawLine(MyPen, X3, Y3, X2, Y2) 'fixed zone

        'draw free zone
        MyPen.Width = 2
        MyPen.Color = Color.DimGray
        If MySP.IsActive(MyStage) = True Then MyPen.Color = MyTB.StrandColor
        ' The strand line runs from the fixed zone end back to the head, so it also crosses the
        ' fixed zone drawn above; it takes StrandColor only in active stages.
        g.DrawLine(MyPen, X3, Y3, X1, Y1) 'free zone

        If MySP.IsPrestressed(MyStage) = True Then
            'draw prestress on the anchor
            Dim MyStr As String
            Dim MyFont As New Font("Arial", 12, FontStyle.Bold)
            ' The label shows the stage prestress divided by the spacing S, rounded to a whole
            ' number, with force per length units: a prestress of 240 at S=8 prints "p 30"
            ' followed by UnitF/UnitL.
            MyStr = "p " & CStr(Math.Round(MySP.Prestress(MyStage) / MySP.S)) & " " & MyI.UnitF & "/" & MyI.UnitL

            ' The text is shifted left by its length times 5 pixels, about half its width, so it
            ' sits centered on the fixed zone midpoint, and it is raised by 6 pixels.
            Xst = (X3 + X2) / 2 - MyStr.Length * 5
            Yst = (Y3 + Y2) / 2 - 6
            g.DrawString(MyStr, MyFont, MyBrush, Xst, Yst)
            MyFont.Dispose()

        End If
        MyPen.Dispose()
        MyBrush.Dispose()
    End Sub
    ''' <summary>
    ''' prints tieback length/capacity table 
    ''' </summary>
    ''' <param name="MyTB"></param>
    ''' <param name="MyXo"></param>
    ''' <param name="MyYo"></param>
    ''' <param name="ev"></param>
    ''' <param name="MyInfo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function PrintTiebacks(MyTB() As Tieback, ByVal MyXo As Integer,
            ByVal MyYo As Integer, ByRef ev As System.Drawing.Printing.PrintPageEventArgs,
            ByRef MyInfo As ProjectInformation) As Integer

        ' Prints a property table with one column per property (rows 1 to 15 of MyMatr) and one
        ' table row per section. The second index of MyMatr holds the header (0), the unit label
        ' (1) and the sections from 2 on, so MyUB, the upper bound plus 2, is the last section
        ' slot. Returns DY + 20 * MyUB; with three sections MyUB is 4 and the result is 120.
        Dim MyUB As Integer = MyTB.GetUpperBound(0) + 2
        Dim iTB As Integer, iTAB As Integer

        Dim Pa, Pb As PointF
        Pa = New PointF
        Pb = New PointF
        Dim FontSize As Integer = 14
        Dim CY As Double = MyYo
        Dim CX As Double = MyXo

        Dim MyFont As New Font("Arial", FontSize, FontStyle.Bold)
        Dim MyPen As New Pen(Color.Black)
        Dim X, Y, DX, DY, XSTR, YSTR As Single
        Dim INDXSTR As Integer, RUL As Integer, SL As String

        Dim MyBrush As New SolidBrush(Color.Black)
        Dim MyMatr(15, MyUB) As String
        Dim NCH As Integer
        Dim MyDX(15) As Integer

        'Print Name of the structure
        MyMatr(1, 0) = "Name"
        MyMatr(2, 0) = "Fy "
        MyMatr(3, 0) = "Fc'"
        MyMatr(4, 0) = "Dfix"
        MyMatr(5, 0) = "Afix"
        MyMatr(6, 0) = "Efix"
        MyMatr(7, 0) = "Afree"
        MyMatr(8, 0) = "Efree"
        MyMatr(9, 0) = "Pa STR"
        MyMatr(10, 0) = "Pu STR"
        MyMatr(11, 0) = "PresGr"
        MyMatr(12, 0) = "FSgeo"
        MyMatr(13, 0) = "User Gcap"
        MyMatr(14, 0) = "Pa GEO"
        MyMatr(15, 0) = "Pu GEO"

        ' Unit labels exist only for unit systems 1 and 2; other systems leave them Nothing, and
        ' Len then returns 0 in the centering step.
        Select Case MyInfo.UnitSystem
            Case 1 'ENGLISH
                MyMatr(1, 1) = "  "
                MyMatr(2, 1) = "(ksi)"
                MyMatr(3, 1) = "(ksi)"
                MyMatr(4, 1) = "(in)"
                MyMatr(5, 1) = "(in^2)"
                MyMatr(6, 1) = "(ksi)"
                MyMatr(7, 1) = "(in^2)"
                MyMatr(8, 1) = "(ksi)"
                MyMatr(9, 1) = "(k)"
                MyMatr(10, 1) = "(k)"
                MyMatr(11, 1) = "(psi)"
                MyMatr(12, 1) = " "
                MyMatr(13, 1) = " "
                MyMatr(14, 1) = "(k)"
                MyMatr(15, 1) = "(k)"
            Case 2 'METRIC
                MyMatr(1, 1) = "  "
                MyMatr(2, 1) = "(MPa)"
                MyMatr(3, 1) = "(MPa)"
                MyMatr(4, 1) = "(cm)"
                MyMatr(5, 1) = "(cm2)"
                MyMatr(6, 1) = "(MPa)"
                MyMatr(7, 1) = "(cm2)"
                MyMatr(8, 1) = "(MPa)"
                MyMatr(9, 1) = "(kN)"
                MyMatr(10, 1) = "(kN)"
                MyMatr(11, 1) = "(kPa)"
                MyMatr(12, 1) = " "
                MyMatr(13, 1) = " "
                MyMatr(14, 1) = "(kN)"
                MyMatr(15, 1) = "(kN)"

        End Select

        ' Slot iTB holds section iTB-2.
        For iTB = 2 To MyUB
            iTAB = iTB - 2
            MyMatr(1, iTB) = MyTB(iTAB).Name
            ' Numbers are stored through implicit conversion to String; the capacity columns are
            ' rounded to one decimal first, while the other values print at full precision.
            MyMatr(2, iTB) = MyTB(iTAB).Fy
            MyMatr(3, iTB) = MyTB(iTAB).Fc
            MyMatr(4, iTB) = MyTB(iTAB).Dfix
            MyMatr(5, iTB) = MyTB(iTAB).Afix
            MyMatr(6, iTB) = MyTB(iTAB).Efix
            MyMatr(7, iTB) = MyTB(iTAB).Afree
            MyMatr(8, iTB) = MyTB(iTAB).Efree
            MyMatr(9, iTB) = Math.Round(MyTB(iTAB).Fall, 1)
            MyMatr(10, iTB) = Math.Round(MyTB(iTAB).Fmax, 1)

            If MyTB(iTAB).IsPressured Then
                MyMatr(11, iTB) = MyTB(iTAB).Pressure
            Else
                MyMatr(11, iTB) = "N/A"
            End If
            MyMatr(12, iTB) = MyTB(iTAB).FSgeo
            MyMatr(13, iTB) = MyTB(iTAB).UserGeoCap
            ' GEO capacities are shown only for sections with a user-defined geotechnical
            ' capacity; otherwise the cells read N/A.
            If MyTB(iTAB).UserGeoCap Then
                MyMatr(14, iTB) = Math.Round(MyTB(iTAB).FallGEO, 1)
                MyMatr(15, iTB) = Math.Round(MyTB(iTAB).FmaxGEO, 1)
            Else
                MyMatr(14, iTB) = "N/A"
                MyMatr(15, iTB) = "N/A"

            End If

        Next iTB

        'definition of column width
        MyDX(1) = 80

        ' Column widths are 80 for the name, 40 for properties 2 to 8 and 50 for the capacity and
        ' factor columns 9 to 15; MyDX(0)=0 lets the loop below add up left edges.
        For NCH = 2 To 8
            MyDX(NCH) = 40
        Next NCH

        For NCH = 9 To 15
            MyDX(NCH) = 50
        Next NCH

        'printing of label for table
        MyFont = New Font("Times New Roman", 12, FontStyle.Underline)
        SL = "Table: Tieback Data"
        ev.Graphics.DrawString(SL, MyFont, MyBrush, CX, CY)
        ' The title takes 25 pixels, and the 40-pixel header row starts below it.
        CY += 25
        'then print table of results
        X = CX
        INDXSTR = CInt(CX)
        MyDX(0) = 0
        For RUL = 1 To 15 'for each column
            DX = MyDX(RUL)
            DY = 40
            ' INDXSTR adds up the widths of the earlier columns: column 1 starts at CX, column 2
            ' at CX+80, column 3 at CX+120.
            INDXSTR += MyDX(RUL - 1) 'this is to calculate the position of the single data  to be printed
            X = INDXSTR
            Y = CY

            ev.Graphics.DrawRectangle(MyPen, X, Y, DX, DY)
            'print main label
            MyFont.Dispose()
            MyFont = New Font("Times New Roman", 8, FontStyle.Italic)
            ' Horizontal centering estimates 2.5 pixels per character for the 8-point headers and
            ' 3 pixels per character for the data cells.
            XSTR = CInt(X + DX / 2 - MyMatr(RUL, 0).Length * 2.5)
            ev.Graphics.DrawString(MyMatr(RUL, 0), MyFont, MyBrush, XSTR, CY + 10)

            'print secondary label 
            MyFont.Dispose()
            MyFont = New Font("Times New Roman", 8, FontStyle.Regular)
            XSTR = CInt(X + DX / 2 - Len(MyMatr(RUL, 1)) * 2.5)
            ev.Graphics.DrawString(MyMatr(RUL, 1), MyFont, MyBrush, XSTR, CY + 25)

            'print this property for each box
            For iTB = 2 To MyUB
                ' Section rows start under the 40-pixel header and take 20 pixels each.
                YSTR = Y + DY + 20 * (iTB - 2)
                ev.Graphics.DrawRectangle(MyPen, X, YSTR, DX, 20)
                XSTR = CInt(X + DX / 2 - MyMatr(RUL, iTB).Length * 3)
                ev.Graphics.DrawString(MyMatr(RUL, iTB), MyFont, MyBrush,
                XSTR, YSTR + 5)
            Next iTB
        Next RUL
        MyFont.Dispose()


        PrintTiebacks = CInt(DY + 20 * MyUB)


    End Function
    ''' <summary>
    ''' Redesigns the tieback section used by support nSP in one design section. It collects every
    ''' support that shares that section index, sizes the tendon area for the governing force with
    ''' Tieback_Amin, optionally redesigns the fixed length with Tieback_GEO_Redesign, and finally
    ''' writes allowable loads and stress ratios back to the supports for each active stage. RED_SP
    ''' is rebuilt to hold the SPS positions of the sharing supports; nSP itself always qualifies,
    ''' so it has at least one entry.
    ''' </summary>
    Sub Redesign_TiebackSupport(ByRef ST As List(Of MOD_StageClass.Stage),
            ByRef nSP As Integer, ByRef SPS As List(Of Support), ByRef TB() As Tieback,
            ByRef MyW As WallInstance, ByRef GWT As GroundWaterStageData,
            ByRef MyB As Boring, ByRef MyI As ProjectInformation, ByRef RED_SP() As Integer,
            ByRef MySoils As List(Of Soil),
            ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef P3 As Project3D_Deep)

        Dim i, j As Integer, NSTG As Integer, iT As Integer, iTB As Integer, FTB As Double, mTB As Double
        Dim Asteel As Double '01.10.2014area of the tieback
        Dim F As Double, FS As Double 'load and safety factor
        Dim TB_NoGeoCap As Boolean 'true if the tieback has not defined capacity
        Dim iALL As Integer = SPS(nSP).Index
        Dim iSP As Integer = -1
        Dim iST As Integer
        Dim m1 As Double, s1 As Double, iS1 As Integer
        ' ReDim Preserve grows RED_SP one slot per match starting at 0, so the array ends up sized
        ' exactly to the matches whatever its length was on entry.
        For i = 0 To SPS.Count - 1
            If iALL = SPS(i).Index Then
                iSP += 1
                ReDim Preserve RED_SP(0 To iSP)
                RED_SP(iSP) = i
            End If
        Next i
        ' NSTG is the last stage index.
        NSTG = ST.Count - 1
        Dim l1, l2, z1, Rmax, iRmax As Double
        Dim mCodeCase As Double = 1
        Dim mRfactorTB As Double = 1
        Dim mRaction As Double = 1
        Dim R, RCHECK, FREN As Double
        Rmax = 0

        Dim F_CASE As Double = 1
        Dim DoForceFSTB As Boolean = False
        Dim FTBCase As Double = 1 'factor used to modify safety factor for soil mobilization
        Dim rFTB As Double = 1 ' factor used to modify reaction
        ' Finds the governing stage among the active stages of the sharing supports. When the
        ' stage uses multiple codes or a soil code, the anchor action factor comes from the
        ' temporary user code: F_ANCH_T for temporary supports, F_ANCH_P for permanent ones;
        ' otherwise it is 1.
        For iST = 0 To NSTG
            For iSP = 0 To RED_SP.GetUpperBound(0)
                If SPS(RED_SP(iSP)).IsActive(iST) Then
                    ' Once DoForceFSTB is set here it stays set for the rest of the call, even if
                    ' later stages use no code.
                    If DS.Staging(0).S(iST).UseMultipleCodes Or DS.Staging(0).S(iST).SoilCode_Use Then
                        mRfactorTB = tempUserCode.S(0).F_ANCH_T 'add 5/6/06 for 8.182 version, updated 5.07 for 8.190 in case of umcomment F_ANCH_T
                        mRaction = tempUserCode.S(0).F_ANCH_P
                        DoForceFSTB = True
                    Else
                        mRfactorTB = 1
                        mRaction = 1
                    End If
                    mCodeCase = 1
                    If Not SPS(RED_SP(iSP)).IsPermanent Then
                        'temp
                        mCodeCase = mRfactorTB
                    Else
                        'anchor for long term - permanent
                        mCodeCase = mRaction
                    End If
                    ' Rmax only updates when StressCheckSTR rises above the running maximum z1
                    ' (starting at 0), so it is the largest factored force among those successive
                    ' maxima, and iRmax is the stage of the last one.
                    If SPS(RED_SP(iSP)).StressCheckSTR(iST) > z1 Then
                        Rmax = Math.Max(Rmax, SPS(RED_SP(iSP)).Fx(iST) * mCodeCase) '02.28.05
                        iRmax = iST
                        z1 = SPS(RED_SP(iSP)).StressCheckSTR(iST)
                    End If
                End If
            Next iSP
        Next iST
        'calc tieback lock off load
        If Math.Abs(Rmax) > 0 Then
            ' The cases come out as follows. With a code applied, the factor becomes 1/0.9 before
            ' the division by Asteel, so Tieback_Amin ends with an allowable factor of 0.9 *
            ' Asteel; Asteel=0.6 gives FScustom=1.852 and FSallTB=0.54. Without a code, modes 1
            ' and 2 give FSallTB = Asteel, and mode 0 keeps the section's AllSTR.
            If DoForceFSTB Then
                DoForceFSTB = True
                mRfactorTB = 1 / 0.9
            End If
            '01.10.2014
            iT = SPS(nSP).Index
            Asteel = TB(iT).AllSTR
            ' Asteel is the allowable stress ratio: AllSTR in mode 0, the stage's FS_TiebackSTR in
            ' mode 1, and in mode 2 the stage value unless the steel code has a tension profile,
            ' which then evaluates the matching section in P3.Tiebacks. Modes 1 and 2 force the
            ' custom factor in Tieback_Amin.
            Select Case DS.Staging(0).S(iRmax).TiebackSTRmode
                Case 0
                Case 1
                    Asteel = DS.Staging(0).S(iRmax).FS_TiebackSTR
                    DoForceFSTB = True
                Case 2 'use tieback capacity from template
                    Asteel = DS.Staging(0).S(iRmax).FS_TiebackSTR
                    If SteelCodes(DS.SteelCodeIndex).HasAllowableTiebackProfile Then
                        If SteelCodes(DS.SteelCodeIndex).TiebackAllTensionProfile IsNot Nothing Then
                            Asteel = SteelCodes(DS.SteelCodeIndex).TiebackAllTensionProfile.ReturnAlphaTieback(P3.Tiebacks(SPS(nSP).Index), DS.ProjectInfo)
                        End If
                    End If
                    DoForceFSTB = True

            End Select
            ' The factor passed on is mRfactorTB / Asteel, which Tieback_Amin inverts to get the
            ' allowable fraction of Fy.
            If mRfactorTB > 0 Then
                mRfactorTB = mRfactorTB * (1 / Asteel)
            Else
                mRfactorTB = 1 / Asteel
            End If
            ' Resizes the section in place (ResetTB) with rounding and bar or strand count
            ' selection (DoLogical) for the absolute governing force.
            Tieback_Amin(TB(SPS(nSP).Index), Math.Abs(Rmax), True, MyI, True, True, DoForceFSTB, mRfactorTB, DS.SizeStandard, DS.MySupportSteelCodeULT)


        End If

        Try
            ' Geotechnical redesign runs only for supports with a WallIndex and no WallIndexEnd,
            ' and only when a governing force was found; for other supports the section's new Fall
            ' and Fmax are copied into the GEO capacities of support nSP.
            If SPS(nSP).WallIndex >= 0 And SPS(nSP).WallIndexEnd < 0 Then
                If Math.Abs(Rmax) > 0 Then
                    Tieback_GEO_Redesign(SPS(nSP), nSP,
                        TB(SPS(nSP).Index), DS.Staging(SPS(nSP).WallIndex).S,
                        MyB, MyW, MyI, True, MySoils, tempUserCode, DS,
                        UseCustomLineMode, DS.Staging(SPS(nSP).WallIndex).Wres, P3)

                    For iST = 0 To NSTG
                        For iSP = 0 To RED_SP.GetUpperBound(0)
                            If SPS(RED_SP(iSP)).IsActive(iST) Then
                                ' After the fixed length is redesigned, the section's structural
                                ' capacities go into PallSTR and PultSTR of every sharing support
                                ' in its active stages.
                                SPS(RED_SP(iSP)).PallSTR(iST) = TB(SPS(nSP).Index).Fall
                                SPS(RED_SP(iSP)).PultSTR(iST) = TB(SPS(nSP).Index).Fmax
                            End If
                        Next iSP
                    Next iST
                End If
            Else
                For iST = 0 To NSTG
                    SPS(nSP).PallGEO(iST) = TB(SPS(nSP).Index).Fall
                    SPS(nSP).PultGEO(iST) = TB(SPS(nSP).Index).Fmax
                Next iST
            End If
        Catch ex As Exception
            ' A failure in this block is reported in a message box, and the method still goes on
            ' to the stress ratio update.
            MsgBox(ex.ToString, , "ERROR")
        End Try

        For iST = 0 To NSTG
            For iSP = 0 To RED_SP.GetUpperBound(0)
                If SPS(RED_SP(iSP)).IsActive(iST) Then 'update pu/pa values
                    Try
                        ' The overall ratio uses the smaller of the geotechnical and structural
                        ' allowable loads. Example: PallGEO=150, PallSTR=120, Fx=90 gives 0.75.
                        ' Exceptions are swallowed, so one failing stage does not stop the loop.
                        mTB = Math.Min(SPS(RED_SP(iSP)).PallGEO(iST), SPS(RED_SP(iSP)).PallSTR(iST))
                        SPS(RED_SP(iSP)).StressCheck(iST) = Math.Round(SPS(RED_SP(iSP)).Fx(iST) / mTB, 3)
                    Catch ex As Exception
                    End Try
                End If

            Next iSP
        Next iST

    End Sub
    'Function to determine tieback stress level and calculate tendon area 
    Function Tieback_Amin(ByRef TB As Tieback,
                ByRef RmaxALL As Double, ByVal ResetTB As Boolean,
                ByVal MyI As ProjectInformation,
                ByVal DoROund As Boolean,
                ByVal DoLogical As Boolean,
                ByVal UseCustomFS As Boolean, ByVal FScustom As Double,
                ByRef MySizeStandard As Integer,
                ByRef MySupportSteelCodeULT As Integer) As Double 'add DOLOGICAL 06.03.09, Used UseCustomFS 06/18 

        ' Computes the tendon area needed to carry RmaxALL and, when ResetTB is set, rewrites the
        ' section's count, area, bar data, Fmax and Fall. The return value is the required or
        ' rounded area. FSallTB is the allowable fraction of Fy: the section's AllSTR, or
        ' 1/FScustom when UseCustomFS is set.
        Dim MyStress As Double
        Dim [iN] As Integer
        Dim Ris As Boolean
        Dim j As Integer
        Dim FSallTB As Double
        FSallTB = TB.AllSTR 'tieback FS
        If UseCustomFS = True Then FSallTB = 1 / FScustom 'set custom value

        'resolve size and anchor load conflict
        Dim Fyd As Double = 180 '26'06'12
        ' Fyd is 180 in the stress units of UnitConvert(0), converted to the project's units. In
        ' practice every section with more than one unit, whichever branch it enters, ends in the
        ' rounding at SKIPRB; only a single-unit section gets bar selection.
        Fyd *= UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc
        Dim mBar As Rebar
        Dim STD As Double = 10000000.0
        Dim IFT As Integer = -1
        Dim iSIZE As Integer
        Dim myDIF As Double

        ' Required area = RmaxALL / (FSallTB * Fy * ConvAE * ConvE). Example: RmaxALL=200,
        ' FSallTB=0.6, Fy=270 with conversions 1 gives 1.2346.
        Tieback_Amin = RmaxALL / (FSallTB * TB.Fy * MyI.ConvAE * MyI.ConvE)
        If DoLogical Then
            If TB.Nstrands = 1 Or Fyd <= TB.Fy Then ' use rebars 06/03/2009
                [iN] = CInt(TB.Nstrands)
                ' Picks the bar in Rebars whose Ast is strictly above the requirement by the
                ' smallest margin, restricted to MySizeStandard unless that is 0. The <=
                ' comparison lets a later bar win a tie. If no bar is large enough, IFT stays -1
                ' and the unrounded requirement is kept.
                If [iN] = 1 Then
                    'FORCE ONLY 1 BAR
                    For iSIZE = 0 To Rebars.GetUpperBound(0)
                        If MySizeStandard = 0 Then
                            If Rebars(iSIZE).Ast > Tieback_Amin Then
                                myDIF = Rebars(iSIZE).Ast - Tieback_Amin
                                If myDIF <= STD Then
                                    STD = myDIF
                                    IFT = iSIZE
                                End If
                            End If
                        Else
                            If Rebars(iSIZE).Standard = MySizeStandard Then
                                If Rebars(iSIZE).Ast > Tieback_Amin Then
                                    myDIF = Rebars(iSIZE).Ast - Tieback_Amin
                                    If myDIF <= STD Then
                                        STD = myDIF
                                        IFT = iSIZE
                                    End If
                                End If
                            End If
                        End If
                    Next iSIZE
                Else
                    GoTo SKIPRB
                    'SKIP IF NO STRANDS OR MANY RADS
                End If
            Else
' The count is rounded to the nearest integer, plus one if that falls short. Example: 1.2346 with
' Astrand=0.217 gives 5.69, rounded to 6 for an area of 1.302; 1.17 gives 5.39, rounded to 5, but
' 1.085 is below 1.17, so 6.
SKIPRB:
                'tendom ara is a multiple of single strand area
                [iN] = CInt(Math.Round(Tieback_Amin / TB.Astrand, 0))
                If TB.Astrand * [iN] < Tieback_Amin Then [iN] = [iN] + 1
                Tieback_Amin = TB.Astrand * [iN]
            End If
        Else
            ' Without DoLogical the strand count is kept and the area is the exact requirement.
            [iN] = CInt(TB.Nstrands)
        End If

        ' A chosen bar overrides the area (iN * Ast with iN=1), the bar name and the diameter
        ' fields. Fmax then uses Rtb of steel code MySupportSteelCodeULT and Fall uses FSallTB, so
        ' Fall = FSallTB * Afree * Fy is at least RmaxALL, up to rounding, whenever the area was
        ' rounded up.
        If ResetTB Then
            TB.Nstrands = [iN] 'add 06.09.08
            TB.Afree = Tieback_Amin
            If IFT >= 0 Then
                mBar = Rebars(IFT)
                TB.Afree = [iN] * mBar.Ast
                TB.BarName = mBar.Name
                TB.Astrand = mBar.Ast
                TB.Dstrand = mBar.D
            End If


            TB.Fmax = TiebackFmax(TB, MyI, SteelCodes(MySupportSteelCodeULT).Rtb)
            TB.Fall = TiebackFmax(TB, MyI, FSallTB)
        End If


        ' Rounding to 2 decimals applies whether or not ResetTB changed the section.
        If DoROund Then
            TB.Fall = Math.Round(TB.Fall, 2)
            TB.Afree = Math.Round(TB.Afree, 2)
            TB.Fmax = Math.Round(TB.Fmax, 2)
        End If
    End Function
    'this function reinstall tiebacks
    Sub Tieback_GEO_Redesign(ByRef SP As Support, ByVal nSP As Integer,
                ByRef TB As Tieback, ByRef ST As List(Of Stage), ByRef MyB As Boring,
                ByRef MyW As WallInstance, ByRef MyI As ProjectInformation,
                ByVal MSG_ON As Boolean, ByRef MySoils As List(Of Soil),
                ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection,
                ByRef UseCustomLineMode As Boolean, ByRef Wres As WallResults, ByRef P3 As Project3D_Deep)


        ' Searches for a fixed length Lfix that gives support SP enough geotechnical capacity at
        ' its governing stage, then recomputes PultGEO and PallGEO for every active stage at that
        ' length. Tieback_CAPG reads the length from SP.Lfix, so each trial sets SP.Lfix before
        ' the call. Too little capacity lengthens in steps of M2 up to Lmax; spare capacity
        ' shortens in steps of M2 down to Rf. nSP appears only in the message text.
        Dim nST As Integer, TBmin As Integer, j As Integer
        Dim myTB As Double, mTB As Double, Qmax As Double = 0, iTB As Integer, Pf As Double
        Dim Err As String, ErrX As String, LinErr As String
        Dim dL, Dx, Rf, Lmax As Double
        Dim m, M1, M2 As Double
        Dim DoMsg As Boolean = False
        Dim i As Integer
        nST = ST.Count - 1


        'user cap
        Dim SS As String = ""
        ' Sections with a user-defined geotechnical capacity are left alone; the message appears
        ' at ENDINST when MSG_ON is set.
        If TB.UserGeoCap Then
            SS = "SUPPORT " & nSP & ", TIEBACK HAS USER DEFINED CAPACITY." & vbCrLf
            SS &= "REDESIGN CAN NOT BE PERFORMED." & vbCrLf
            DoMsg = True
            GoTo ENDINST
        End If


        ' The governing stage iTB has the highest Fx/PallGEO among active stages, and an active
        ' stage with zero PallGEO stops the redesign. If no ratio is positive, iTB stays 0.
        For i = 0 To nST
            If SP.IsActive(i) Then
                If SP.PallGEO(i) = 0 Then
                    SS = "SUPPORT " & nSP & ", TIEBACK DOES NOT HAVE ANY CAPACITY BECAUSE IS IT NOT IN SOIL" & vbCrLf
                    SS &= "REDESIGN OF FIXED LENGTH NOT PERFORMED." & vbCrLf
                    DoMsg = True
                    GoTo ENDINST
                End If
                myTB = SP.Fx(i) / SP.PallGEO(i)
                If myTB > Qmax Then
                    Qmax = myTB
                    iTB = i
                End If
            End If
        Next i

        'reference increment
        M2 = DS.DEEP_RED.TB_DL
        ' M2 is the length step, Lmax the longest length tried and Rf the shortest.
        Lmax = DS.DEEP_RED.TB_Lmax
        Rf = DS.DEEP_RED.TB_Lmin

        ' A range too small for one step is widened to Rf+10 in unit system 1 or Rf+4 otherwise,
        ' using the design minimum before Rf is replaced by the fixed floor 12 or 4. A zero step
        ' defaults to 5 or 0.5, and dL (1 or 0.25) divides the length into the integer count
        ' passed to Tieback_CAPG.
        Select Case MyI.UnitSystem
            Case 1
                If Lmax <= Rf + M2 Then Lmax = Rf + 10
                Rf = 12
                If M2 = 0 Then M2 = 5 'add 04.18.2009, force a non-zero value
                dL = 1
            Case Is >= 2
                If Lmax <= Rf + M2 Then Lmax = Rf + 4
                If M2 = 0 Then M2 = 0.5 'add 04.18.2009, force a non-zero value
                dL = 0.25
                Rf = 4

        End Select
        'fixed length
        Dim myCode As Double = TB.FSgeo
        ' myCode multiplies the action factors: F_ANCH_T or F_ANCH_P from the user code when the
        ' stage uses multiple codes, and again from the stage's soil code case when it uses one.
        ' mCode is the resistance factor, F_Qskin from the user code, replaced by the soil code's
        ' F_Su. FSTB is the stage's GEO factor or the section's FSgeo, and becomes 1 when either
        ' code disallows user factors.
        Dim FSTB As Double = 1
        Dim mCODE As Double = 1
        myCode = 1
        If ST(iTB).Use_UserTiebackGEOFS Then
            FSTB = ST(iTB).FS_TiebackGEO
        Else
            FSTB = TB.FSgeo
        End If
        If ST(iTB).UseMultipleCodes Then
            If Not SP.IsPermanent Then
                myCode *= tempUserCode.S(0).F_ANCH_T
            Else
                myCode *= tempUserCode.S(0).F_ANCH_P
            End If
        End If
        If ST(iTB).SoilCode_Use Then
            If Not SP.IsPermanent Then
                myCode *= SoilCodes(ST(iTB).SoilCode_Index).S(ST(iTB).SoilCode_Case).F_ANCH_T
            Else
                myCode *= SoilCodes(ST(iTB).SoilCode_Index).S(ST(iTB).SoilCode_Case).F_ANCH_P
            End If
        End If
        If ST(iTB).UseMultipleCodes Or ST(iTB).SoilCode_Use Then
            mCode = tempUserCode.S(0).F_Qskin
        End If
        If ST(iTB).Use_UserTiebackGEOFS Then
            FSTB = ST(iTB).FS_TiebackGEO
        End If
        If ST(iTB).SoilCode_Use Then
            mCode = SoilCodes(ST(iTB).SoilCode_Index).S(ST(iTB).SoilCode_Case).F_Su
            If SoilCodes(ST(iTB).SoilCode_Index).S(ST(iTB).SoilCode_Case).AllowFSgeoUSER = False Then
                FSTB = 1
            End If
        End If
        If ST(iTB).UseMultipleCodes Then
            If tempUserCode.S(0).AllowFSgeoUSER = False Then
                FSTB = 1
            End If
        End If

        ' The current length fails when the factored allowable PultGEO/(FSTB*mCode) is below the
        ' factored force |Fx|*myCode. Example: PultGEO=300, FSTB=2, mCode=1 gives 150 against
        ' Fx=180, so the fixed length is increased.
        If (SP.PultGEO(iTB) / (FSTB * mCode)) < (Math.Abs(SP.Fx(iTB)) * myCode) Then

            Dx = (SP.Lfix)

            M = Dx
            M1 = Dx
            'Rmax found
            Do While Dx <= Lmax
                ' The count passed to Tieback_CAPG is Dx/dL with a floor of 10; 13.3 with dL=1
                ' gives 13. The first trial uses the current length.
                TBmin = CInt(Dx / dL)
                TBmin = Math.Max(TBmin, 10)
                SP.Lfix = M1
                Err = " "
                Pf = Tieback_CAPG(iTB, SP, ST(iTB), ST(iTB).Water, MyW, MyB,
                    TBmin, MyI.UnitSystem, MySoils, tempUserCode, DS, DS.UseSoilBonds,
                    TB, UseCustomLineMode, False, Err, Wres, P3)

                mTB = Pf
                mTB = mTB / (FSTB * mCode)
                If mTB >= (SP.Fx(iTB) * myCode) Then
                    'FOUND
                    Err = " "
                    SP.PultGEO(iTB) = mTB
                    GoTo SOLUT
                End If
                ' The next trial snaps to the next multiple of M2 above M1: from 13.3 with M2=5
                ' the trials are 15, 20, 25 and so on.
                Dx = Int((M1 + M2) / M2) * M2
                M1 = Dx
            Loop

            'not found a solution
            SS = SS & "Maximum practical fixed length " & Lmax & " for a tieback exceeded" & vbCrLf
            ' When no length up to Lmax passes, SP.Lfix keeps the last length tried and control
            ' still runs on into SOLUT, which recomputes the capacities at that length.
            SS = SS & "Recommendation: Change the support spacing or fixed body diameter." & vbCrLf
            DoMsg = True
        Else
            'reduced length
            Dx = (SP.Lfix)

            M = Dx
            M1 = Dx
            ' Shortening walks down while Dx is at least Rf, and M holds the last length that
            ' passed. Each next trial snaps to a multiple of M2 one step lower: from 13.3 with
            ' M2=0.5 the trials are 12.5, 12.0, 11.5 and so on.
            Do While Dx >= Rf
                TBmin = CInt(Dx / dL)
                TBmin = Math.Max(TBmin, 10)
                SP.Lfix = M1
                Err = " "
                Pf = Tieback_CAPG(iTB, SP, ST(iTB), ST(iTB).Water, MyW, MyB, TBmin,
                    MyI.UnitSystem, MySoils, tempUserCode, DS, DS.UseSoilBonds, TB, UseCustomLineMode, False, Err, Wres, P3)

                mTB = Pf
                mTB = mTB / (FSTB * mCode)
                ' Restores the last passing length, or one step above the current length when the
                ' first length tried already fails; starting from 13.3, a failure at 5 restores
                ' 13.3.
                If mTB < (SP.Fx(iTB) * myCode) Then
                    ' The restored length is evaluated again and its raw capacity stored; SOLUT
                    ' then overwrites it with the factored values.
                    If M1 < M Then SP.Lfix = M Else SP.Lfix = M1 + M2
                    Dx = SP.Lfix
                    Err = " "
                    Pf = Tieback_CAPG(iTB, SP, ST(iTB), ST(iTB).Water, MyW, MyB,
                        TBmin, MyI.UnitSystem, MySoils, tempUserCode, DS, DS.UseSoilBonds, TB, UseCustomLineMode, False, Err, Wres, P3)

                    SP.PultGEO(iTB) = Pf
                    GoTo SOLUT
                End If
                M = M1
                Dx = Int((M1 - M2) / M2) * M2
                M1 = Dx
            Loop
            'not found a solution
            If Dx <= Rf Then
            Else
                SP.Lfix = Math.Max(Dx, SP.Lfix)
                GoTo ENDINST
            End If
        End If
SOLUT:
        'mod 3.109 force to calculate capacity for all stage
        TBmin = CInt(Dx / dL)
        ' The count again uses Dx, which may already be one step past the length held in SP.Lfix.
        TBmin = Math.Max(TBmin, 10)
        For i = 0 To ST.Count - 1
            If SP.IsActive(i) Then 'update pu/pa values
                Err = " "
                Pf = Tieback_CAPG(i, SP, ST(i), ST(i).Water, MyW, MyB, TBmin, MyI.UnitSystem, MySoils, tempUserCode, DS, DS.UseSoilBonds, TB, UseCustomLineMode, False, Err, Wres, P3)

                mTB = Pf
                ' PultGEO is the capacity divided by the action factor, and PallGEO divides that
                ' by FSTB*mCode. Example: Pf=360, myCode=1.2, FSTB=2, mCode=1 gives PultGEO=300
                ' and PallGEO=150.
                SP.PultGEO(i) = Math.Round(mTB / myCode, 2)
                SP.PallGEO(i) = Math.Round(SP.PultGEO(i) / (FSTB * mCode), 2)

            End If
        Next i
ENDINST:
        ' Failure messages collected in SS are shown only when MSG_ON is set.
        If MSG_ON And DoMsg Then MsgBox(SS, , MyProgName & ": SUPPORT REDESIGN FAILED")
    End Sub
    'this function reinstall tiebacks for all designsection
    Sub Redesign_TiebackSupportBase(ByRef nSP As Integer, ByRef nDS As Integer, ByRef TB() As Tieback,
            ByRef MyW As WallInstance, ByRef GWT As GroundWater,
            ByRef MyB As Boring, ByRef MyI As ProjectInformation, ByRef RED_SP() As Integer, ByRef RED_DS() As Integer,
            ByRef MySoils As List(Of Soil),
            ByRef tempUserCode As General_SoilCode, ByRef DS() As DesignSection, ByRef tempECHO As String, ByRef P3 As Project3D_Deep)

        ' Structural redesign of one tieback section across every calculated design section.
        ' Support Type 0 entries sharing the section index of support nSP in design section nDS go
        ' into the parallel arrays RED_SP (support position) and RED_DS (design section). The
        ' section is sized with Tieback_Amin for the governing stage, a text log goes to tempECHO,
        ' the section is renamed when its count changes, and every collected support gets the new
        ' allowable load and stress ratios.
        Dim i As Integer, j As Integer, iDS As Integer, l As Integer, NSTG As Integer, iT As Integer, iTB As Integer
        Dim Asteel As Double '01.10.2014area of the tieback
        Dim F As Double, FS As Double 'load and safety factor
        Dim TB_NoGeoCap As Boolean 'true if the tieback has not defined capacity
        Dim iALL As Integer = DS(nDS).Supports(nSP).Index
        Dim iSP As Integer = -1
        Dim iST As Integer
        Dim m1 As Double, s1 As Double, iS1 As Integer
        ' A failure while scanning one design section's supports is ignored, leaving the rest of
        ' that section's supports out.
        For iDS = 0 To DS.GetUpperBound(0)
            If DS(iDS).IsCalculated Then
                Try
                    For i = 0 To DS(iDS).Supports.Count - 1
                        If iALL = DS(iDS).Supports(i).Index And DS(iDS).Supports(i).Type = 0 Then
                            iSP += 1
                            ReDim Preserve RED_SP(0 To iSP)
                            RED_SP(iSP) = i
                            ReDim Preserve RED_DS(0 To iSP)
                            RED_DS(iSP) = iDS
                        End If
                    Next i
                Catch ex As Exception
                End Try
            End If
        Next iDS
        Dim l1, l2, z1, Rmax, iRmax As Double
        Dim mCodeCase As Double = 1
        Dim mRfactorTB As Double = 1
        Dim mRaction As Double = 1
        Dim R, RCHECK, FREN As Double
        Rmax = 0

        Dim F_CASE As Double = 1
        Dim DoForceFSTB As Boolean = False
        Dim FTBCase As Double = 1 'factor used to modify safety factor for soil mobilization
        Dim rFTB As Double = 1 ' factor used to modify reaction
        Dim iSC As Integer, jDS As Integer, jST As Integer
        Dim TBmin As Integer
        Dim mTB As Double
        ' The governing case is the collected support and stage with the highest StressCheckSTR;
        ' jDS, iSC and jST stay 0 when nothing is above 0.
        For iSP = 0 To RED_SP.GetUpperBound(0)
            iDS = RED_DS(iSP)
            NSTG = DS(iDS).GetNumberOfStages
            For iST = 0 To NSTG
                If DS(iDS).Supports(RED_SP(iSP)).IsActive(iST) Then
                    If DS(iDS).Staging(0).S(iST).UseMultipleCodes Or DS(iDS).Staging(0).S(iST).SoilCode_Use Then
                        mRfactorTB = tempUserCode.S(0).F_ANCH_T
                        mRaction = tempUserCode.S(0).F_ANCH_P
                    Else
                        mRfactorTB = 1
                        mRaction = 1
                    End If
                    mCodeCase = 1
                    If Not DS(iDS).Supports(RED_SP(iSP)).IsPermanent Then
                        'temp
                        mCodeCase = mRfactorTB
                    Else
                        'anchor for long term - permanent
                        mCodeCase = mRaction
                    End If

                    Rmax = Math.Max(Rmax, DS(iDS).Supports(RED_SP(iSP)).Fx(iST) * mCodeCase) '02.28.05
                    If DS(iDS).Supports(RED_SP(iSP)).StressCheckSTR(iST) > z1 Then
                        z1 = DS(iDS).Supports(RED_SP(iSP)).StressCheckSTR(iST)
                        iSC = RED_SP(iSP)
                        jDS = iDS
                        jST = iST
                    End If
                End If
            Next iST
        Next iSP

        'calc tieback lock off load
        Rmax = DS(jDS).Supports(iSC).Fx(jST)
        ' Sizing uses the unfactored Fx of the governing support and stage, read just above, in
        ' place of the factored maximum built in the loop.
        If Math.Abs(Rmax) > 0 Then
            If DoForceFSTB Then
                DoForceFSTB = True
                FS = 1 / 0.9
            End If
            '01.10.2014

            iT = DS(jDS).Supports(iSC).Index
            ' TBmin keeps the strand count before sizing, so a changed count can be detected
            ' afterward.
            TBmin = CInt(TB(iT).Nstrands)
            Asteel = TB(iT).AllSTR
            ' The modes match Redesign_TiebackSupport. FS starts at 0 here, so the Else branch
            ' sets FS = 1/Asteel, and Tieback_Amin turns that back into an allowable factor equal
            ' to Asteel when modes 1 or 2 set DoForceFSTB; mode 0 keeps the section's AllSTR.
            Select Case DS(jDS).Staging(0).S(jST).TiebackSTRmode
                Case 0
                Case 1
                    Asteel = DS(jDS).Staging(0).S(jST).FS_TiebackSTR
                    DoForceFSTB = True
                Case 2 'use tieback capacity from template
                    Asteel = DS(jDS).Staging(0).S(jST).FS_TiebackSTR
                    If SteelCodes(DS(jDS).SteelCodeIndex).HasAllowableTiebackProfile Then
                        If SteelCodes(DS(jDS).SteelCodeIndex).TiebackAllTensionProfile IsNot Nothing Then
                            Asteel = SteelCodes(DS(jDS).SteelCodeIndex).TiebackAllTensionProfile.ReturnAlphaTieback(TB(iT), DS(jDS).ProjectInfo)
                        End If
                    End If
                    DoForceFSTB = True

            End Select

            '01.10.2014 case Asteel = 0

            If FS > 0 Then
                FS = FS * (1 / Asteel)
            Else
                FS = 1 / Asteel
            End If
            ' tempECHO is overwritten, not appended, and reports the initial and optimized Afree
            ' and count in P3's area unit.
            tempECHO = "Tieback section: " & TB(iT).Name & vbCrLf
            tempECHO = tempECHO & "Initial Asteel= " & Math.Round(TB(iT).Afree, 3) & P3.GeneralInfo.UnitA & vbCrLf
            tempECHO = tempECHO & "Initial number of strands = " & TBmin & vbCrLf
            Tieback_Amin(TB(DS(jDS).Supports(iSC).Index), Math.Abs(Rmax), True, MyI, True, True, DoForceFSTB, FS, DS(jDS).SizeStandard, DS(jDS).MySupportSteelCodeULT)
            tempECHO = tempECHO & "Optimized Asteel= " & Math.Round(TB(iT).Afree, 3) & P3.GeneralInfo.UnitA & vbCrLf
            iTB = CInt(TB(iT).Nstrands)
            tempECHO = tempECHO & "Optimized number of strands= " & iTB & vbCrLf
            ' A changed count renames the shared array entry, so every support pointing at index
            ' iT shows the new name.
            If TBmin <> iTB Then 'if TBMIN changes rename the tieback
                TB(iT).Name = "Optimized " & iTB & " strands"
                tempECHO = tempECHO & "Tieback section renamed to: " & TB(iT).Name & vbCrLf
            End If
        End If


        ' For every collected support and active stage, PallSTR becomes the absolute new Fall and
        ' StressCheckSTR becomes Fx over it, rounded to 3 decimals. The overall StressCheck
        ' combines with PallGEO only for supports with a WallIndexEnd when the design section uses
        ' the right wall; otherwise it equals the structural ratio.
        For iSP = 0 To RED_SP.GetUpperBound(0)
            iDS = RED_DS(iSP)
            NSTG = DS(iDS).GetNumberOfStages
            For iST = 0 To NSTG
                If DS(iDS).Supports(RED_SP(iSP)).IsActive(iST) Then 'update pu/pa values
                    Try
                        DS(iDS).Supports(RED_SP(iSP)).PallSTR(iST) = Math.Abs(TB(DS(iDS).Supports(RED_SP(iSP)).Index).Fall)
                        DS(iDS).Supports(RED_SP(iSP)).StressCheckSTR(iST) = Math.Round(DS(iDS).Supports(RED_SP(iSP)).Fx(iST) / DS(iDS).Supports(RED_SP(iSP)).PallSTR(iST), 3)
                        If DS(iDS).Supports(RED_SP(iSP)).WallIndexEnd >= 0 And DS(iDS).UseRightWall Then
                            mTB = Math.Min(DS(iDS).Supports(RED_SP(iSP)).PallGEO(iST), DS(iDS).Supports(RED_SP(iSP)).PallSTR(iST))
                            DS(iDS).Supports(RED_SP(iSP)).StressCheck(iST) = Math.Round(DS(iDS).Supports(RED_SP(iSP)).Fx(iST) / mTB, 3)
                        Else
                            DS(iDS).Supports(RED_SP(iSP)).StressCheck(iST) = DS(iDS).Supports(RED_SP(iSP)).StressCheckSTR(iST)
                        End If

                    Catch ex As Exception
                    End Try
                End If
            Next iST
        Next iSP
    End Sub
    'this function reinstall tiebacks for all designsection
    Sub Redesign_TiebackSupportSingleDS(ByRef nSP As Integer, ByRef nDS As Integer, ByRef TB() As Tieback,
            ByRef MyW As WallInstance, ByRef GWT As GroundWater,
            ByRef MyB As Boring, ByRef MyI As ProjectInformation, ByRef RED_SP() As Integer,
            ByRef MySoils As List(Of Soil),
            ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef tempECHO As String, ByRef P3 As Project3D_Deep)

        ' Structural redesign within one design section. The section is sized on a copy, newTB, so
        ' the shared array changes only at the end. If the area changed and an identical section
        ' already exists, the collected supports are repointed to it; otherwise the entry at the
        ' old index is overwritten, which changes it for every support using that index.
        Dim i As Integer, j As Integer, iDS As Integer, l As Integer, NSTG As Integer, iT As Integer, iTB As Integer
        Dim Asteel As Double '01.10.2014area of the tieback
        Dim F As Double, FS As Double 'load and safety factor
        Dim TB_NoGeoCap As Boolean 'true if the tieback has not defined capacity
        Dim iALL As Integer = DS.Supports(nSP).Index
        Dim iSP As Integer = -1
        Dim iST As Integer
        Dim m1 As Double, s1 As Double, iS1 As Integer
        ' The collected supports are the Type 0 supports sharing nSP's section index; scan errors
        ' are ignored.
        Try
            For i = 0 To DS.Supports.Count - 1
                If iALL = DS.Supports(i).Index And DS.Supports(i).Type = 0 Then
                    iSP += 1
                    ReDim Preserve RED_SP(0 To iSP)
                    RED_SP(iSP) = i
                End If
            Next i
        Catch ex As Exception
        End Try
        Dim l1, l2, z1, Rmax, iRmax As Double
        Dim mCodeCase As Double = 1
        Dim mRfactorTB As Double = 1
        Dim mRaction As Double = 1
        Dim R, RCHECK, FREN As Double
        Rmax = 0

        Dim F_CASE As Double = 1
        Dim DoForceFSTB As Boolean = False
        Dim FTBCase As Double = 1 'factor used to modify safety factor for soil mobilization
        Dim rFTB As Double = 1 ' factor used to modify reaction
        Dim jST As Integer
        Dim TBmin As Integer
        Dim mTB As Double
        Dim newTB As Tieback
        Dim iMatch As Integer

        ' Same governing search as in Redesign_TiebackSupportBase: highest StressCheckSTR over the
        ' active stages, with iS1 and jST left at 0 when nothing is above 0.
        For iSP = 0 To RED_SP.GetUpperBound(0)
            NSTG = DS.GetNumberOfStages
            For iST = 0 To NSTG
                If DS.Supports(RED_SP(iSP)).IsActive(iST) Then
                    If DS.Staging(0).S(iST).UseMultipleCodes Or DS.Staging(0).S(iST).SoilCode_Use Then
                        mRfactorTB = tempUserCode.S(0).F_ANCH_T
                        mRaction = tempUserCode.S(0).F_ANCH_P
                    Else
                        mRfactorTB = 1
                        mRaction = 1
                    End If
                    mCodeCase = 1
                    If Not DS.Supports(RED_SP(iSP)).IsPermanent Then
                        'temp
                        mCodeCase = mRfactorTB
                    Else
                        'anchor for long term - permanent
                        mCodeCase = mRaction
                    End If

                    Rmax = Math.Max(Rmax, DS.Supports(RED_SP(iSP)).Fx(iST) * mCodeCase) '02.28.05
                    If DS.Supports(RED_SP(iSP)).StressCheckSTR(iST) > z1 Then
                        z1 = DS.Supports(RED_SP(iSP)).StressCheckSTR(iST)
                        iS1 = RED_SP(iSP)
                        jST = iST
                    End If
                End If
            Next iST
        Next iSP

        'calc tieback lock off load
        Rmax = DS.Supports(iS1).Fx(jST)
        If Math.Abs(Rmax) > 0 Then
            If DoForceFSTB Then
                DoForceFSTB = True
                FS = 1 / 0.9
            End If
            '01.10.2014

            iT = DS.Supports(iS1).Index
            TBmin = CInt(TB(iT).Nstrands)
            Asteel = TB(iT).AllSTR
            ' Asteel and DoForceFSTB follow the same three modes as in the other redesign
            ' routines, and FS starts at 0, so the custom factor passed on is 1/Asteel.
            Select Case DS.Staging(0).S(jST).TiebackSTRmode
                Case 0
                Case 1
                    Asteel = DS.Staging(0).S(jST).FS_TiebackSTR
                    DoForceFSTB = True
                Case 2 'use tieback capacity from template
                    Asteel = DS.Staging(0).S(jST).FS_TiebackSTR
                    If SteelCodes(DS.SteelCodeIndex).HasAllowableTiebackProfile Then
                        If SteelCodes(DS.SteelCodeIndex).TiebackAllTensionProfile IsNot Nothing Then
                            Asteel = SteelCodes(DS.SteelCodeIndex).TiebackAllTensionProfile.ReturnAlphaTieback(P3.Tiebacks(DS.Supports(iS1).Index), DS.ProjectInfo)
                        End If
                    End If
                    DoForceFSTB = True

            End Select

            '01.10.2014 case Asteel = 0

            If FS > 0 Then
                FS = FS * (1 / Asteel)
            Else
                FS = 1 / Asteel
            End If
            tempECHO = "Tieback section: " & TB(iT).Name & vbCrLf
            tempECHO = tempECHO & "Initial Asteel= " & Math.Round(TB(iT).Afree, 3) & P3.GeneralInfo.UnitA & vbCrLf
            tempECHO = tempECHO & "Initial number of strands = " & TBmin & vbCrLf
            ' Tieback is a Structure, so this assignment copies, and Tieback_Amin changes only
            ' newTB.
            newTB = TB(DS.Supports(iS1).Index)
            Tieback_Amin(newTB, Math.Abs(Rmax), True, MyI, True, True, DoForceFSTB, FS, DS.SizeStandard, DS.MySupportSteelCodeULT)
            tempECHO = tempECHO & "Optimized Asteel= " & Math.Round(newTB.Afree, 3) & P3.GeneralInfo.UnitA & vbCrLf
            iTB = CInt(newTB.Nstrands)
            tempECHO = tempECHO & "Optimized number of strands= " & iTB & vbCrLf
            If TBmin <> iTB Then 'if TBMIN changes rename the tieback
                ' The rename to "n strands" survives only if newTB is stored into the array below.
                newTB.Name = iTB & " strands"
                tempECHO = tempECHO & "Tieback section renamed to: " & TB(iT).Name & vbCrLf
            End If
            ' An unchanged area leaves the array and the support indices as they were, even when
            ' the count or name changed.
            If newTB.Afree <> TB(DS.Supports(iS1).Index).Afree Then
                iMatch = ReturnTiebackMatchingIndex(newTB, TB)
                ' Repointing changes only the supports in RED_SP; the old entry stays for any
                ' other support still using it.
                If iMatch < 0 Then
                    TB(DS.Supports(iS1).Index) = newTB
                Else
                    For iSP = 0 To RED_SP.GetUpperBound(0)
                        DS.Supports(RED_SP(iSP)).Index = iMatch
                    Next iSP
                End If
            End If
        End If

        ' Same write-back as in Redesign_TiebackSupportBase, limited to this design section.
        For iSP = 0 To RED_SP.GetUpperBound(0)
            NSTG = DS.GetNumberOfStages
            For iST = 0 To NSTG
                If DS.Supports(RED_SP(iSP)).IsActive(iST) Then 'update pu/pa values
                    Try
                        DS.Supports(RED_SP(iSP)).PallSTR(iST) = Math.Abs(TB(DS.Supports(RED_SP(iSP)).Index).Fall)
                        DS.Supports(RED_SP(iSP)).StressCheckSTR(iST) = Math.Round(DS.Supports(RED_SP(iSP)).Fx(iST) / DS.Supports(RED_SP(iSP)).PallSTR(iST), 3)
                        If DS.Supports(RED_SP(iSP)).WallIndexEnd >= 0 And DS.UseRightWall Then
                            mTB = Math.Min(DS.Supports(RED_SP(iSP)).PallGEO(iST), DS.Supports(RED_SP(iSP)).PallSTR(iST))
                            DS.Supports(RED_SP(iSP)).StressCheck(iST) = Math.Round(DS.Supports(RED_SP(iSP)).Fx(iST) / mTB, 3)
                        Else
                            DS.Supports(RED_SP(iSP)).StressCheck(iST) = DS.Supports(RED_SP(iSP)).StressCheckSTR(iST)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next iST
        Next iSP
    End Sub
    'this function reinstall tiebacks for all designsection
    Function Redesign_TiebackSupportGEO(ByRef nSP As Integer, ByRef nDS As Integer, ByRef TB() As Tieback,
            ByRef MyB As Boring, ByRef MyI As ProjectInformation, ByRef RED_SP() As Integer, ByRef RED_DS() As Integer,
            ByRef MySoils As List(Of Soil),
            ByRef DS() As DesignSection,
            ByRef OptionRedesignLevel As Boolean,
            ByRef OptionRedesignLinked As Boolean, ByRef P3 As Project3D_Deep) As Boolean

        ' Geotechnical redesign of one tieback across design sections. It chooses the supports to
        ' update, finds the one with the highest StressCheckGEO over all stages, runs
        ' Tieback_GEO_Redesign on it, then gives every collected support the resulting Lfix
        ' rounded to 3 decimals and recalculates each active stage with Update_SupportDesign.
        ' Returns True if at least one stage was recalculated.
        Dim i As Integer, j As Integer, iDS As Integer, l As Integer, NSTG As Integer, iT As Integer, iTB As Integer
        Dim Asteel As Double '01.10.2014area of the tieback
        Dim F As Double, FS As Double 'load and safety factor
        Dim TB_NoGeoCap As Boolean 'true if the tieback has not defined capacity
        Dim iALL As Integer
        Dim iSP As Integer 'spindex for geo redesign
        Dim iPAR As Integer
        Dim iST As Integer
        Dim m1 As Double, s1 As Double, iS1 As Integer
        Dim l1, l2, z1, Rmax, iRmax As Double
        Dim mCodeCase As Double = 1
        Dim mRfactorTB As Double = 0.9
        Dim mRaction As Double = 1
        Dim R, RCHECK, FREN As Double
        Dim F_CASE As Double = 1
        Dim DoForceFSTB As Boolean = False
        Dim FTBCase As Double = 1 'factor used to modify safety factor for soil mobilization
        Dim rFTB As Double = 1 ' factor used to modify reaction
        Dim mMultCODE As Integer
        Dim SC As New General_SoilCode(0)
        Dim DidRedesingSUPPORT As Boolean = False
        Dim tempMSG As String
        Dim tempECHO As String = vbTab
        Dim mySP As Integer
        Dim LoadFIXlimit As Double
        Dim iSPmax As Integer
        Dim Lfix As Double
        Dim jDS As Integer

        iALL = DS(nDS).Supports(nSP).Index
        iSP = -1

        ' Supports spanning both walls (WallIndex and WallIndexEnd both set) are skipped when the
        ' right wall is used, and the function returns False.
        If DS(nDS).UseRightWall Then
            If DS(nDS).Supports(nSP).WallIndex >= 0 And DS(nDS).Supports(nSP).WallIndexEnd >= 0 Then
                GoTo SKIPTHIS
            End If
        End If

        ' Linked mode takes support position nSP in nDS and in every other calculated section
        ' linked to the same parent from GetMyDSparent; the same position nSP is assumed in each
        ' of them.
        If OptionRedesignLinked Then
            'included linking
            iPAR = GetMyDSparent(DS, nDS)
            jDS = nDS
            LoadFIXlimit = DS(jDS).Supports(nSP).StressCheckMaxGEO
            iSPmax = DS(jDS).Supports(nSP).iSTmaxGEO
            iSP += 1
            ReDim Preserve RED_SP(0 To iSP)
            RED_SP(iSP) = nSP
            ReDim Preserve RED_DS(0 To iSP)
            RED_DS(iSP) = nDS
            mySP = nSP
            For iDS = 0 To DS.GetUpperBound(0)
                ' nDS was added above, so it is skipped here.
                If iDS = nDS Then
                    GoTo SKIPLOOP2186
                End If
                If DS(iDS).LinkToDesignSection And DS(iDS).LinkIndex = iPAR Then
                    If DS(iDS).IsCalculated Then
                        iSP += 1
                        ReDim Preserve RED_SP(0 To iSP)
                        RED_SP(iSP) = nSP
                        ReDim Preserve RED_DS(0 To iSP)
                        RED_DS(iSP) = iDS
                    End If
                End If
SKIPLOOP2186:
            Next iDS
        Else
            'only selected
            If Not OptionRedesignLevel Then
                'active designsectione
                For iDS = 0 To DS.GetUpperBound(0)
                    ' Without OptionRedesignLevel, every Type 0 support in calculated sections
                    ' that shares nSP's section index is collected; with it (the Else branch),
                    ' only position nSP in each calculated section. Both exclude two-wall supports
                    ' when the right wall is used.
                    If DS(iDS).IsCalculated Then
                        Try
                            For i = 0 To DS(iDS).Supports.Count - 1
                                If DS(iDS).Supports(i).Type = 0 Then
                                    If DS(iDS).UseRightWall Then
                                        If DS(iDS).Supports(i).WallIndex >= 0 And DS(iDS).Supports(i).WallIndexEnd >= 0 Then
                                            Continue For
                                        End If
                                    End If
                                    If iALL = DS(iDS).Supports(i).Index Then
                                        iSP += 1
                                        ReDim Preserve RED_SP(0 To iSP)
                                        RED_SP(iSP) = i
                                        ReDim Preserve RED_DS(0 To iSP)
                                        RED_DS(iSP) = iDS
                                    End If
                                End If
                            Next i
                        Catch ex As Exception
                        End Try
                    End If
                Next iDS
            Else
                'active support
                For iDS = 0 To DS.GetUpperBound(0)
                    If DS(iDS).IsCalculated Then
                        Try
                            For i = 0 To DS(iDS).Supports.Count - 1
                                If DS(iDS).Supports(i).Type = 0 And i = nSP Then
                                    If DS(iDS).UseRightWall Then
                                        If DS(iDS).Supports(i).WallIndex >= 0 And DS(iDS).Supports(i).WallIndexEnd >= 0 Then
                                            Continue For
                                        End If
                                    End If
                                    iSP += 1
                                    ReDim Preserve RED_SP(0 To iSP)
                                    RED_SP(iSP) = i
                                    ReDim Preserve RED_DS(0 To iSP)
                                    RED_DS(iSP) = iDS
                                End If
                            Next i
                        Catch ex As Exception
                        End Try
                    End If
                Next iDS
            End If
        End If
        ' The governing support is chosen by StressCheckGEO over all stages, active or not.
        ' LoadFIXlimit is reset here, so the values read in linked mode do not carry over. With
        ' nothing above 0 no redesign runs, but every collected support is still recalculated.
        Rmax = 0
        LoadFIXlimit = 0
        For iSP = 0 To RED_SP.GetUpperBound(0)
            iDS = RED_DS(iSP)
            NSTG = DS(iDS).GetNumberOfStages
            For iST = 0 To NSTG
                If DS(iDS).Supports(RED_SP(iSP)).StressCheckGEO(iST) > LoadFIXlimit Then
                    LoadFIXlimit = DS(iDS).Supports(RED_SP(iSP)).StressCheckGEO(iST)
                    iS1 = RED_SP(iSP)
                    mySP = iSP
                    jDS = iDS
                    iSPmax = iST
                End If

            Next iST
        Next iSP

        Rmax = DS(jDS).Supports(iS1).Fx(iSPmax)

        If Math.Abs(LoadFIXlimit) > 0 Then

            'solve this support
            iRmax = DS(jDS).Supports(iS1).WallIndex
            ' The first selected multiple code in stage 0 gives the user code index, and
            ' Return_TempUserCode builds SC for the governing stage. Without multiple codes
            ' mMultCODE stays 0.
            If DS(jDS).Staging(0).S(0).UseMultipleCodes Then
                For l = 0 To DS(jDS).Staging(0).S(0).MultCode.Count - 1
                    If DS(jDS).Staging(0).S(0).Mult_Codes(l) Then
                        mMultCODE = DS(jDS).Staging(0).S(0).MultCode(l).UserCodeIndex
                        Exit For
                    End If
                Next l
            End If
            DS(jDS).Return_TempUserCode(iSPmax, mMultCODE, SC)
            ' Both the stage list and the wall passed in come from the support's WallIndex.
            Tieback_GEO_Redesign(DS(jDS).Supports(iS1), iSPmax,
                TB(DS(jDS).Supports(iS1).Index),
                DS(jDS).Staging(DS(jDS).Supports(iS1).WallIndex).S, MyB,
                DS(jDS).Staging(iRmax).MyWall, MyI, True, MySoils, SC, DS(jDS), DS(jDS).UseCustomLineMode, DS(jDS).Staging(iRmax).Wres, P3)
            ' The rounded length is what every collected support receives below.
            Lfix = Math.Round(DS(jDS).Supports(iS1).Lfix, 3)
        End If

        For iSP = 0 To RED_SP.GetUpperBound(0)
            iDS = RED_DS(iSP)
            'mod 02.07.12
            If DS(iDS).Staging(0).S(0).UseMultipleCodes Then
                For l = 0 To DS(iDS).Staging(0).S(0).MultCode.Count - 1
                    If DS(iDS).Staging(0).S(0).Mult_Codes(l) Then
                        mMultCODE = DS(iDS).Staging(0).S(0).MultCode(l).UserCodeIndex
                        Exit For
                    End If
                Next l
            End If
            ' Lfix is copied only when a redesign actually ran.
            If LoadFIXlimit > 0 Then DS(iDS).Supports(RED_SP(iSP)).Lfix = Lfix
            mySP = RED_SP(iSP)
            NSTG = DS(iDS).GetNumberOfStages
            For iST = 0 To NSTG
                If DS(iDS).Supports(mySP).IsActive(iST) Then
                    DS(iDS).Return_TempUserCode(iST, mMultCODE, SC)
                    iRmax = DS(iDS).Supports(mySP).WallIndex
                    Try

                        ' Each active stage is recalculated with its own temporary user code. An
                        ' exception leaves that stage as it was, and DidRedesingSUPPORT is still
                        ' set.
                        Update_SupportDesign(iST, DS(iDS).Supports,
                            DS(iDS).Staging(iRmax).MyWall,
                            MyB, MyI.UnitSystem, MySoils, SC, DS(iDS), iDS,
                            DS(iDS).UseCustomLineMode, mySP, tempMSG, tempECHO, P3)

                    Catch ex As Exception
                        iST = iST
                    End Try
                    mySP = RED_SP(iSP)
                    DidRedesingSUPPORT = True
                End If
            Next iST
        Next iSP
SKIPTHIS:
        Return DidRedesingSUPPORT
    End Function
    'this function reinstall tiebacks for all designsection
    Function Redesign_TiebackSupportGEOSingleDS(ByRef nSP As Integer, ByRef nDS As Integer, ByRef TB() As Tieback,
            ByRef MyB As Boring, ByRef MyI As ProjectInformation, ByRef RED_SP() As Integer,
            ByRef MySoils As List(Of Soil),
            ByRef DS As DesignSection,
            ByRef OptionRedesignLevel As Boolean,
            ByRef OptionRedesignLinked As Boolean, ByRef P3 As Project3D_Deep) As Boolean

        ' Same as Redesign_TiebackSupportGEO but inside one design section.
        Dim i As Integer, j As Integer, l As Integer, NSTG As Integer, iT As Integer, iTB As Integer
        Dim Asteel As Double '01.10.2014area of the tieback
        Dim F As Double, FS As Double 'load and safety factor
        Dim TB_NoGeoCap As Boolean 'true if the tieback has not defined capacity
        Dim iALL As Integer
        Dim iSP As Integer 'spindex for geo redesign
        Dim iPAR As Integer
        Dim iST As Integer
        Dim m1 As Double, s1 As Double, iS1 As Integer
        Dim l1, l2, z1, Rmax, iRmax As Double
        Dim mCodeCase As Double = 1
        Dim mRfactorTB As Double = 0.9
        Dim mRaction As Double = 1
        Dim R, RCHECK, FREN As Double
        Dim F_CASE As Double = 1
        Dim DoForceFSTB As Boolean = False
        Dim FTBCase As Double = 1 'factor used to modify safety factor for soil mobilization
        Dim rFTB As Double = 1 ' factor used to modify reaction
        Dim mMultCODE As Integer
        Dim SC As New General_SoilCode(0)
        Dim DidRedesingSUPPORT As Boolean = False
        Dim tempMSG As String
        Dim tempECHO As String = vbTab
        Dim mySP As Integer
        Dim LoadFIXlimit As Double
        Dim iSPmax As Integer
        Dim Lfix As Double
        Dim iDS As Integer, jDS As Integer

        iALL = DS.Supports(nSP).Index
        iSP = -1
        If DS.UseRightWall Then
            If DS.Supports(nSP).WallIndex >= 0 And DS.Supports(nSP).WallIndexEnd >= 0 Then
                GoTo SKIPTHIS
            End If
        End If
        ' Here the level-based collection below runs in both modes, so with OptionRedesignLinked
        ' support nSP is listed first and may be listed again.
        If OptionRedesignLinked Then
            'included linking
            jDS = nDS
            LoadFIXlimit = DS.Supports(nSP).StressCheckMaxGEO
            iSPmax = DS.Supports(nSP).iSTmaxGEO
            iSP += 1
            ReDim Preserve RED_SP(0 To iSP)
            RED_SP(iSP) = nSP
            mySP = nSP
        End If


        ' Without OptionRedesignLevel, every Type 0 support sharing nSP's section index is
        ' collected; with it, only position nSP. Two-wall supports are skipped when the right wall
        ' is used.
        If Not OptionRedesignLevel Then
            'active designsectione
            Try
                For i = 0 To DS.Supports.Count - 1
                    If DS.Supports(i).Type = 0 Then
                        If DS.UseRightWall Then
                            If DS.Supports(i).WallIndex >= 0 And DS.Supports(i).WallIndexEnd >= 0 Then
                                Continue For
                            End If
                        End If
                        If iALL = DS.Supports(i).Index Then
                            iSP += 1
                            ReDim Preserve RED_SP(0 To iSP)
                            RED_SP(iSP) = i
                        End If
                    End If
                Next i
            Catch ex As Exception
            End Try
        Else
            'active support
            Try
                For i = 0 To DS.Supports.Count - 1
                    If DS.Supports(i).Type = 0 And i = nSP Then

                        If DS.UseRightWall Then
                            If DS.Supports(i).WallIndex >= 0 And DS.Supports(i).WallIndexEnd >= 0 Then
                                Continue For
                            End If
                        End If
                        iSP += 1
                        ReDim Preserve RED_SP(0 To iSP)
                        RED_SP(iSP) = i
                    End If
                Next i
            Catch ex As Exception
            End Try
        End If

        Rmax = 0
        LoadFIXlimit = 0
        For iSP = 0 To RED_SP.GetUpperBound(0)
            NSTG = DS.GetNumberOfStages
            For iST = 0 To NSTG

                ' The governing support is the collected one with the highest StressCheckGEO over
                ' all stages, active or not; with nothing above 0 no redesign runs, but the stages
                ' are still recalculated.
                If DS.Supports(RED_SP(iSP)).StressCheckGEO(iST) > LoadFIXlimit Then
                    LoadFIXlimit = DS.Supports(RED_SP(iSP)).StressCheckGEO(iST)
                    iS1 = RED_SP(iSP)
                    mySP = iSP
                    iSPmax = iST
                End If

            Next iST
        Next iSP

        Rmax = DS.Supports(iS1).Fx(iSPmax)

        ' The governing support's length is redesigned once, and its rounded Lfix is then copied
        ' to every collected support.
        If Math.Abs(LoadFIXlimit) > 0 Then

            'solve this support
            iRmax = DS.Supports(iS1).WallIndex
            If DS.Staging(0).S(0).UseMultipleCodes Then
                For l = 0 To DS.Staging(0).S(0).MultCode.Count - 1
                    If DS.Staging(0).S(0).Mult_Codes(l) Then
                        mMultCODE = DS.Staging(0).S(0).MultCode(l).UserCodeIndex
                        Exit For
                    End If
                Next l
            End If
            DS.Return_TempUserCode(iSPmax, mMultCODE, SC)
            Tieback_GEO_Redesign(DS.Supports(iS1), iSPmax,
                TB(DS.Supports(iS1).Index),
                DS.Staging(DS.Supports(iS1).WallIndex).S, MyB,
                DS.Staging(iRmax).MyWall, MyI, True, MySoils, SC, DS, DS.UseCustomLineMode, DS.Staging(iRmax).Wres, P3)
            Lfix = Math.Round(DS.Supports(iS1).Lfix, 3)
        End If

        For iSP = 0 To RED_SP.GetUpperBound(0)
            If DS.Staging(0).S(0).UseMultipleCodes Then
                For l = 0 To DS.Staging(0).S(0).MultCode.Count - 1
                    If DS.Staging(0).S(0).Mult_Codes(l) Then
                        mMultCODE = DS.Staging(0).S(0).MultCode(l).UserCodeIndex
                        Exit For
                    End If
                Next l
            End If
            If LoadFIXlimit > 0 Then DS.Supports(RED_SP(iSP)).Lfix = Lfix
            mySP = RED_SP(iSP)
            NSTG = DS.GetNumberOfStages
            For iST = 0 To NSTG
                If DS.Supports(mySP).IsActive(iST) Then
                    DS.Return_TempUserCode(iST, mMultCODE, SC)
                    iRmax = DS.Supports(mySP).WallIndex
                    ' An exception leaves the stage unchanged, and DidRedesingSUPPORT is still
                    ' set.
                    Try

                        Update_SupportDesign(iST, DS.Supports,
                            DS.Staging(iRmax).MyWall, MyB, MyI.UnitSystem, MySoils, SC, DS,
                            iDS, DS.UseCustomLineMode, mySP, tempMSG, tempECHO, P3)

                    Catch ex As Exception
                        iST = iST
                    End Try
                    mySP = RED_SP(iSP)
                    DidRedesingSUPPORT = True
                End If
            Next iST
        Next iSP
SKIPTHIS:
        Return DidRedesingSUPPORT
    End Function
    'return the tieback section same of TB0 or origin index
    Function ReturnTiebackMatchingIndex(ByRef TB0 As Tieback, ByRef TB() As Tieback) As Integer
        ' Returns the first index whose Type, RebarMatIndex, Dfix and Afree equal TB0's exactly,
        ' or -1 when none does or the array is Nothing. Name, count and Fy are not compared, so
        ' sections with equal area and different Fy count as a match.
        If TB Is Nothing Then Return -1
        For i = 0 To TB.GetUpperBound(0)
            If TB0.Type = TB(i).Type Then
                If TB0.RebarMatIndex = TB(i).RebarMatIndex Then
                    If TB0.Dfix = TB(i).Dfix Then
                        If TB0.Afree = TB(i).Afree Then
                            Return i
                        End If
                    End If
                End If
            End If

        Next i
        Return -1
    End Function
    ''' <summary>
    ''' Writes an element named GENNAME with attribute ID="array", then a "number" child holding the
    ''' upper bound (count minus 1), then one TiebackSection per element.
    ''' </summary>
    Sub WriteTiebackArrayToXML(ByRef w As System.Xml.XmlWriter, ByRef T() As Tieback, ByRef GENNAME As String)
        w.WriteStartElement(GENNAME) 'start mtb array
        w.WriteAttributeString("ID", "array") 'array
        w.WriteElementString("number", CStr(T.GetUpperBound(0)))
        For i = 0 To T.GetUpperBound(0)
            WriteTiebackToXML(w, T(i), i)
        Next i
        w.WriteEndElement() 'end actual design section array
    End Sub
    ''' <summary>
    ''' Writes one section as child elements named after its fields; colors are stored as ARGB
    ''' integers, and the ID attribute is the array position.
    ''' </summary>
    Sub WriteTiebackToXML(ByRef w As System.Xml.XmlWriter, ByRef T As Tieback, ByRef ID As String)
        w.WriteStartElement("TiebackSection")
        w.WriteAttributeString("ID", ID)
        w.WriteElementString("Name", T.Name)
        w.WriteElementString("StrandColor", CStr(T.StrandColor.ToArgb))
        w.WriteElementString("FixColor", CStr(T.FixColor.ToArgb))
        w.WriteElementString("Fmax", CStr(T.Fmax))
        w.WriteElementString("Fall", CStr(T.Fall))
        w.WriteElementString("FmaxGEO", CStr(T.FmaxGEO))
        w.WriteElementString("FallGEO", CStr(T.FallGEO))
        w.WriteElementString("FSgeo", CStr(T.FSgeo))
        w.WriteElementString("UserGeoCap", CStr(T.UserGeoCap))
        w.WriteElementString("IsPressured", CStr(T.IsPressured))
        w.WriteElementString("Pressure", CStr(T.Pressure))
        w.WriteElementString("Efree", CStr(T.Efree))
        w.WriteElementString("Nstrands", CStr(T.Nstrands))
        w.WriteElementString("Dstrand", CStr(T.Dstrand))
        w.WriteElementString("Dinternal", CStr(T.Dinternal))
        w.WriteElementString("Astrand", CStr(T.Astrand))
        w.WriteElementString("Fy", CStr(T.Fy))
        w.WriteElementString("Afree", CStr(T.Afree))
        w.WriteElementString("Efix", CStr(T.Efix))
        w.WriteElementString("Afix", CStr(T.Afix))
        w.WriteElementString("Dfix", CStr(T.Dfix))
        w.WriteElementString("Fc", CStr(T.Fc))
        w.WriteElementString("AllSTR", CStr(T.AllSTR))
        w.WriteElementString("UseDFR_mult", CStr(T.UseDFR_mult))
        w.WriteElementString("DFRmult", CStr(T.DFRmult))
        w.WriteElementString("UseC_mult", CStr(T.UseC_mult))
        w.WriteElementString("Cmult", CStr(T.Cmult))
        w.WriteElementString("UseAdhesionFactors", CStr(T.UseAdhesionFactors))
        w.WriteElementString("Clim1", CStr(T.Clim1))
        w.WriteElementString("aC1", CStr(T.aC1))
        w.WriteElementString("Clim2", CStr(T.Clim2))
        w.WriteElementString("aC2", CStr(T.aC2))
        w.WriteElementString("UseWire", CStr(T.UseWire))
        w.WriteElementString("UseHelical", CStr(T.UseHelical))
        w.WriteElementString("Helical_Index", CStr(T.Helical_Index))
        w.WriteElementString("ConcMatIndex", CStr(T.ConcMatIndex))
        w.WriteElementString("RebarMatIndex", CStr(T.RebarMatIndex))
        w.WriteElementString("BarName", T.BarName)
        w.WriteElementString("Manufacturer", T.Manufacturer)
        w.WriteElementString("Telephone", T.Telephone)
        w.WriteElementString("ManWeb", T.ManWeb)
        w.WriteElementString("ManCountry", T.ManCountry)
        w.WriteElementString("Ixx", CStr(T.Ixx))
        w.WriteElementString("Sxx", CStr(T.Sxx))
        w.WriteElementString("Zxx", CStr(T.Zxx))
        w.WriteElementString("MUxx", CStr(T.MUxx))
        w.WriteElementString("VUxx", CStr(T.VUxx))
        w.WriteElementString("Iyy", CStr(T.Iyy))
        w.WriteElementString("Syy", CStr(T.Syy))
        w.WriteElementString("Zyy", CStr(T.Zyy))
        w.WriteElementString("MUyy", CStr(T.MUyy))
        w.WriteElementString("Vuyy", CStr(T.Vuyy))
        w.WriteElementString("Type", CStr(T.Type))
        w.WriteElementString("BeamDes", T.BeamDes)
        w.WriteElementString("Adhesion_Mode", CStr(T.Adhesion_Mode))
        w.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Rebuilds the array from the children of the array element: "number" allocates the array and
    ''' each TiebackSection fills the next slot in document order. T is set to Nothing first, and
    ''' "number" must come before the first TiebackSection.
    ''' </summary>
    Sub ReadTiebackArrayToXML(ByRef wn As System.Xml.XmlNodeList, ByRef T() As Tieback)
        Dim [iN], iST As Integer
        Dim SS As String
        T = Nothing
        iST = -1
        For Each xN As System.Xml.XmlNode In wn
            SS = xN.LocalName
            Select Case SS
                Case "number"
                    [iN] = CInt(xN.InnerText)
                    ' The stored value is an upper bound, so T(0 To number) has exactly the
                    ' written element count.
                    ReDim T(0 To [iN])
                Case "TiebackSection"
                    iST += 1
                    T(iST) = New Tieback
                    ReadTiebackXML(xN.ChildNodes, T(iST))
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Each known child sets one field; unknown names are skipped, and missing ones keep the values
    ''' of a fresh Tieback. Conversions use CDbl, CInt and CBool on the element text.
    ''' </summary>
    Sub ReadTiebackXML(ByRef wn As System.Xml.XmlNodeList, ByRef T As Tieback)
        For Each xN As System.Xml.XmlNode In wn
            Select Case xN.LocalName
                Case "Name" : T.Name = xN.InnerText
                Case "StrandColor"
                    Dim iarg As Integer = CInt(xN.InnerText)
                    T.StrandColor = Color.FromArgb(iarg)
                Case "FixColor"
                    Dim iarg As Integer = CInt(xN.InnerText)
                    T.FixColor = Color.FromArgb(iarg)
                Case "Fmax" : T.Fmax = CDbl(xN.InnerText)
                Case "Fall" : T.Fall = CDbl(xN.InnerText)
                Case "FmaxGEO" : T.FmaxGEO = CDbl(xN.InnerText)
                Case "FallGEO" : T.FallGEO = CDbl(xN.InnerText)
                Case "FSgeo" : T.FSgeo = CDbl(xN.InnerText)
                Case "UserGeoCap" : T.UserGeoCap = CBool(xN.InnerText)
                Case "IsPressured" : T.IsPressured = CBool(xN.InnerText)
                Case "Pressure" : T.Pressure = CDbl(xN.InnerText)
                Case "Efree" : T.Efree = CDbl(xN.InnerText)
                Case "Nstrands" : T.Nstrands = CDbl(xN.InnerText)
                Case "Dstrand" : T.Dstrand = CDbl(xN.InnerText)
                Case "Dinternal" : T.Dinternal = CDbl(xN.InnerText)
                Case "Astrand" : T.Astrand = CDbl(xN.InnerText)
                Case "Fy" : T.Fy = CDbl(xN.InnerText)
                Case "Afree" : T.Afree = CDbl(xN.InnerText)
                Case "Efix" : T.Efix = CDbl(xN.InnerText)
                Case "Afix" : T.Afix = CDbl(xN.InnerText)
                Case "Dfix" : T.Dfix = CDbl(xN.InnerText)
                Case "Fc" : T.Fc = CDbl(xN.InnerText)
                Case "AllSTR" : T.AllSTR = CDbl(xN.InnerText)
                Case "UseDFR_mult" : T.UseDFR_mult = CBool(xN.InnerText)
                Case "DFRmult" : T.DFRmult = CDbl(xN.InnerText)
                Case "UseC_mult" : T.UseC_mult = CBool(xN.InnerText)
                Case "Cmult" : T.Cmult = CDbl(xN.InnerText)
                Case "UseAdhesionFactors" : T.UseAdhesionFactors = CBool(xN.InnerText)
                Case "Clim1" : T.Clim1 = CDbl(xN.InnerText)
                Case "aC1" : T.aC1 = CDbl(xN.InnerText)
                Case "Clim2" : T.Clim2 = CDbl(xN.InnerText)
                Case "aC2" : T.aC2 = CDbl(xN.InnerText)
                Case "UseWire" : T.UseWire = CBool(xN.InnerText)
                Case "UseHelical" : T.UseHelical = CBool(xN.InnerText)
                Case "Helical_Index" : T.Helical_Index = CInt(xN.InnerText)
                Case "ConcMatIndex" : T.ConcMatIndex = CInt(xN.InnerText)
                Case "RebarMatIndex" : T.RebarMatIndex = CInt(xN.InnerText)
                Case "BarName" : T.BarName = xN.InnerText
                Case "Manufacturer" : T.Manufacturer = xN.InnerText
                Case "Telephone" : T.Telephone = xN.InnerText
                Case "ManWeb" : T.ManWeb = xN.InnerText
                Case "ManCountry" : T.ManCountry = xN.InnerText
                Case "Ixx" : T.Ixx = CDbl(xN.InnerText)
                Case "Sxx" : T.Sxx = CDbl(xN.InnerText)
                Case "Zxx" : T.Zxx = CDbl(xN.InnerText)
                Case "MUxx" : T.MUxx = CDbl(xN.InnerText)
                Case "VUxx" : T.VUxx = CDbl(xN.InnerText)
                Case "Iyy" : T.Iyy = CDbl(xN.InnerText)
                Case "Syy" : T.Syy = CDbl(xN.InnerText)
                Case "Zyy" : T.Zyy = CDbl(xN.InnerText)
                Case "MUyy" : T.MUyy = CDbl(xN.InnerText)
                Case "Vuyy" : T.Vuyy = CDbl(xN.InnerText)
                Case "Type" : T.Type = CInt(xN.InnerText)
                Case "BeamDes" : T.BeamDes = xN.InnerText
                Case "Adhesion_Mode" : T.Adhesion_Mode = CInt(xN.InnerText)
            End Select
        Next
        ' Empty or missing text fields (VB compares Nothing as equal to "") become a single space;
        ' Telephone is not included.
        If T.Name = "" Then T.Name = " "
        If T.BeamDes = "" Then T.BeamDes = " "
        If T.BarName = "" Then T.BarName = " "
        If T.Manufacturer = "" Then T.Manufacturer = " "
        If T.ManWeb = "" Then T.ManWeb = " "
        If T.ManCountry = "" Then T.ManCountry = " "
    End Sub
    ''' <summary>
    ''' Appends one section as delimited text to e: the name on its own line, then one line of 30
    ''' values separated by DIVS and ending with UserGeoCap, then lines added only once the format
    ''' version MyVER reaches each threshold. StringToTieback reads the same order, so the two must
    ''' change together. UseHelical, Helical_Index, MUyy, Vuyy and Adhesion_Mode are not part of
    ''' this layout.
    ''' </summary>
    Sub TiebackToString(ByRef e As String, ByRef S As Tieback, ByRef DIVS As String, ByVal MyVER As Double)

        e = e & S.Name & vbCrLf

        e = e & S.Afix & DIVS & S.Afree & DIVS & S.Astrand & DIVS & S.Dfix & DIVS & S.Dstrand & DIVS & S.Efix & DIVS & S.Efree & DIVS

        e = e & S.Fc & DIVS & S.Fy & DIVS & S.FSgeo & DIVS
        e = e & S.Fall & DIVS & S.FallGEO & DIVS & S.Fmax & DIVS & S.FmaxGEO & DIVS
        e = e & S.FixColor.ToArgb & DIVS & S.StrandColor.ToArgb & DIVS
        e = e & S.IsPressured & DIVS & S.Nstrands & DIVS & S.Pressure & DIVS
        e = e & S.UseAdhesionFactors & DIVS
        e = e & S.UseC_mult & DIVS
        e = e & S.Cmult & DIVS
        e = e & S.aC1 & DIVS
        e = e & S.aC2 & DIVS
        e = e & S.Clim1 & DIVS
        e = e & S.Clim2 & DIVS
        e = e & S.UseDFR_mult & DIVS
        e = e & S.DFRmult & DIVS
        e = e & S.AllSTR & DIVS
        e = e & S.UserGeoCap & vbCrLf
        ' Each threshold adds its own line, so a reader must use the same MyVER to know which
        ' lines follow.
        If MyVER >= 6.1 Then e = e & S.UseWire & vbCrLf
        If MyVER >= 8.08 Then
            e = e & S.ConcMatIndex & DIVS & S.RebarMatIndex & vbCrLf
        End If
        If MyVER >= 8.09 Then
            ' S is ByRef, so blank text fields are replaced in the caller's section as well as in
            ' the output.
            If S.BarName = "" Then
                S.BarName = "No section"
            End If
            e = e & S.BarName & vbCrLf
        End If
        If MyVER >= 8.182 Then
            If S.Manufacturer = "" Then S.Manufacturer = " "
            If S.Telephone = "" Then S.Telephone = " "
            If S.ManWeb = "" Then S.ManWeb = " "
            If S.ManCountry = "" Then S.ManCountry = " "

            e = e & S.Manufacturer & DIVS & S.Telephone & DIVS & S.ManWeb & DIVS & S.ManCountry & DIVS
            e = e & S.Dinternal & DIVS
            e = e & S.Ixx & DIVS
            e = e & S.Sxx & DIVS
            e = e & S.Zxx & DIVS
            e = e & S.MUxx & DIVS
            e = e & S.VUxx & vbCrLf
        End If
        If MyVER >= 9.045 Then
            e = e & S.Type & vbCrLf
        End If
        If MyVER >= 10.006 Then
            If S.BeamDes = "" Then S.BeamDes = " "
            e = e & S.BeamDes & DIVS & S.Iyy & DIVS & S.Syy & DIVS & S.Zyy & vbCrLf
        End If
    End Sub
    ''' <summary>
    ''' Parses one section written by TiebackToString, starting at character nST, and returns the
    ''' position after it. For the older fields the cursor moves by the length of the parsed value's
    ''' string form plus 1 for DIVS or 2 for vbCrLf, so DIVS must be one character and each value
    ''' must convert back to the same text it was written as. Later fields use GetTextToCharNew,
    ''' with no manual advance of istart.
    ''' </summary>
    Function StringToTieback(ByRef e As String, ByVal nST As Integer, ByRef S As Tieback, ByRef DIVS As String, ByVal MyVER As Double, ByRef MyI As ProjectInformation) As Integer
        Dim iend As Object, istart As Integer, Tstr As String
        Dim TMP As String, CNUM As Integer, cFOR As Integer
        Dim iVar As Integer
        iend = e.Length - 1

        istart = nST
        S.Name = GetTextToChar(e, istart, iend, vbCrLf, True)
        TMP = S.Name.ToString()
        ' Plus 2 skips the vbCrLf after the name.
        istart = istart + TMP.Length + 2
        S.Afix = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.Afix.ToString()
        istart = istart + TMP.Length + 1
        S.Afree = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.Afree.ToString()
        istart = istart + TMP.Length + 1
        S.Astrand = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.Astrand.ToString()
        istart = istart + TMP.Length + 1
        S.Dfix = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.Dfix.ToString()
        istart = istart + TMP.Length + 1
        S.Dstrand = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.Dstrand.ToString()
        istart = istart + TMP.Length + 1
        S.Efix = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.Efix.ToString()
        istart = istart + TMP.Length + 1
        S.Efree = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.Efree.ToString()
        istart = istart + TMP.Length + 1
        S.Fc = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.Fc.ToString()
        istart = istart + TMP.Length + 1
        S.Fy = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.Fy.ToString()
        istart = istart + TMP.Length + 1
        S.FSgeo = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.FSgeo.ToString()
        istart = istart + TMP.Length + 1
        S.Fall = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.Fall.ToString()
        istart = istart + TMP.Length + 1
        S.FallGEO = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.FallGEO.ToString()
        istart = istart + TMP.Length + 1
        S.Fmax = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.Fmax.ToString()
        istart = istart + TMP.Length + 1
        S.FmaxGEO = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.FmaxGEO.ToString()
        istart = istart + TMP.Length + 1
        ' Colors are read as strings first, so the cursor advances by the original text length and
        ' not by that of a converted value.
        Tstr = GetTextToChar(e, istart, iend, DIVS, True)
        iVar = CInt(Tstr)
        S.FixColor = Color.FromArgb(iVar)
        TMP = Tstr.ToString()
        istart = istart + TMP.Length + 1
        Tstr = GetTextToChar(e, istart, iend, DIVS, True)
        iVar = CInt(Tstr)
        S.StrandColor = Color.FromArgb(iVar)
        TMP = Tstr.ToString()
        istart = istart + TMP.Length + 1
        ' Booleans advance by the length of "True" or "False" from ToString, matching the text
        ' produced when they were concatenated on writing.
        S.IsPressured = CBool(GetTextToChar(e, istart, iend, DIVS, True))
        TMP = S.IsPressured.ToString
        istart = istart + TMP.Length + 1
        S.Nstrands = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.Nstrands.ToString()
        istart = istart + TMP.Length + 1
        S.Pressure = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.Pressure.ToString()
        istart = istart + TMP.Length + 1
        S.UseAdhesionFactors = CBool(GetTextToChar(e, istart, iend, DIVS, True))
        TMP = S.UseAdhesionFactors.ToString()
        istart = istart + TMP.Length + 1
        S.UseC_mult = CBool(GetTextToChar(e, istart, iend, DIVS, True))
        TMP = S.UseC_mult.ToString()
        istart = istart + TMP.Length + 1
        S.Cmult = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.Cmult.ToString()
        istart = istart + TMP.Length + 1
        S.aC1 = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.aC1.ToString()
        istart = istart + TMP.Length + 1
        S.aC2 = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.aC2.ToString()
        istart = istart + TMP.Length + 1
        S.Clim1 = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.Clim1.ToString()
        istart = istart + TMP.Length + 1
        S.Clim2 = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.Clim2.ToString()
        istart = istart + TMP.Length + 1
        S.UseDFR_mult = CBool(GetTextToChar(e, istart, iend, DIVS, True))
        TMP = S.UseDFR_mult.ToString()
        istart = istart + TMP.Length + 1
        S.DFRmult = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.DFRmult.ToString()
        istart = istart + TMP.Length + 1
        S.AllSTR = GetTextToChar(e, istart, iend, DIVS, True)
        TMP = S.AllSTR.ToString()
        istart = istart + TMP.Length + 1
        ' UserGeoCap ends the main line, so the advance is 2 for vbCrLf.
        S.UserGeoCap = CBool(GetTextToChar(e, istart, iend, vbCrLf, True))
        TMP = S.UserGeoCap.ToString()
        istart = istart + TMP.Length + 2
        If MyVER >= 6.1 Then
            TMP = GetTextToChar(e, istart, iend, vbCrLf, True)
            S.UseWire = CBool(TMP)
            istart = istart + TMP.Length + 2
        End If
        If MyVER >= 8.08 Then
            TMP = GetTextToChar(e, istart, iend, DIVS, True)
            S.ConcMatIndex = CInt(TMP)
            istart = istart + TMP.Length + 1
            TMP = GetTextToChar(e, istart, iend, vbCrLf, True)
            S.RebarMatIndex = CInt(TMP)
            istart = istart + TMP.Length + 2
        End If
        ' Records older than 8.09 have no bar name line and get a placeholder name.
        If MyVER >= 8.09 Then
            TMP = GetTextToChar(e, istart, iend, vbCrLf, True)
            S.BarName = TMP
            istart = istart + TMP.Length + 2
        Else
            S.BarName = "No Section"

        End If
        ' Records up to 8.181 carry no section properties, so these are recalculated from the
        ' diameters, and the internal diameter and moment and shear values are set to 0.
        If MyVER <= 8.181 Then
            Tieback_SetSxxZxxIxx(S, MyI)
            S.Dinternal = 0
            S.MUxx = 0
            S.VUxx = 0
        Else
            ' Manufacturer data, the internal diameter and the x-axis properties share one line
            ' ending with VUxx.
            S.Manufacturer = GetTextToCharNew(e, istart, DIVS)
            S.Telephone = GetTextToCharNew(e, istart, DIVS)
            S.ManWeb = GetTextToCharNew(e, istart, DIVS)
            S.ManCountry = GetTextToCharNew(e, istart, DIVS)
            S.Dinternal = CDbl(GetTextToCharNew(e, istart, DIVS))
            S.Ixx = CDbl(GetTextToCharNew(e, istart, DIVS))
            S.Sxx = CDbl(GetTextToCharNew(e, istart, DIVS))
            S.Zxx = CDbl(GetTextToCharNew(e, istart, DIVS))
            S.MUxx = CDbl(GetTextToCharNew(e, istart, DIVS))
            S.VUxx = CDbl(GetTextToCharNew(e, istart, vbCrLf))
        End If
        ' Type is read from 9.045 on; older records become strand sections (0).
        If MyVER >= 9.045 Then
            S.Type = CInt(GetTextToCharNew(e, istart, vbCrLf))
        Else
            S.Type = 0

        End If
        If MyVER >= 10.006 Then
            S.BeamDes = GetTextToCharNew(e, istart, DIVS)
            S.Iyy = CDbl(GetTextToCharNew(e, istart, DIVS))
            S.Syy = CDbl(GetTextToCharNew(e, istart, DIVS))
            S.Zyy = CDbl(GetTextToCharNew(e, istart, vbCrLf))
        End If

        ' The returned cursor lets a caller continue with the next record.
        Return istart
    End Function
    'this reduce fy and Fmax if cross section is smaller of that assumed for ssi
    Sub RecheckTiebackCapacity(ByRef DS() As DesignSection, ByRef Tiebacks() As Tieback)
        ' For each section whose AllSTR is above 1, replaces it with Rtb of steel code
        ' MySupportSteelCodeALL and recomputes Fmax and Fall from the current area, using design
        ' section 0's codes and project data. Sections at or below 1 are left as they are, and any
        ' exception ends the pass silently.
        Try
            Dim j As Integer
            For j = 0 To Tiebacks.GetUpperBound(0)
                If Tiebacks(j).AllSTR > 1 Then
                    Tiebacks(j).AllSTR = SteelCodes(DS(0).MySupportSteelCodeALL).Rtb
                    Tiebacks(j).Fmax = Math.Round(TiebackFmax(Tiebacks(j), DS(0).ProjectInfo, SteelCodes(DS(0).MySupportSteelCodeULT).Rtb), 2)
                    Tiebacks(j).Fall = Math.Round(TiebackFmax(Tiebacks(j), DS(0).ProjectInfo, Tiebacks(j).AllSTR), 2)
                End If
            Next j
        Catch ex As Exception
        End Try
    End Sub
    'search supports for all designsection
    Function UsedTiebacksInAllDesignSections(ByRef DS() As DesignSection, ByRef Iused() As Integer) As Boolean
        ' Gathers the section indices used by Type 0 supports of every design section into Iused,
        ' appending to its current contents, then removes duplicates and entries below -1. Returns
        ' True when any design section has such a support.
        Dim j, UB, ic, i As Integer
        Dim bc1 As Boolean
        Dim Z4 As Boolean
        Dim index As Integer
        UB = DS.GetUpperBound(0)
        For i = 0 To DS.GetUpperBound(0)
            bc1 = UsedTiebacks(DS(i), Iused)
            If bc1 Then Z4 = True
        Next i
        If Z4 Then
            index = Array_removeDuplicates(Iused)
            ' Walking backward keeps the positions of the entries not yet visited valid while
            ' items are removed.
            For i = Iused.GetUpperBound(0) To 0 Step -1
                If Iused(i) < -1 Then Array_RemoveItem(Iused, i)
            Next i
        End If
        Return Z4
    End Function
    'search supports
    Function UsedTiebacks(ByRef DS As DesignSection, ByRef Iused() As Integer) As Boolean
        ' Appends the Index of each Type 0 support to Iused without clearing it; returns True if
        ' at least one was added, and False at once for an empty support list.
        Dim j, UB, i As Integer
        Dim Z1 As Boolean
        Dim Z4 As Boolean
        If Iused Is Nothing Then
            UB = -1
        Else
            UB = Iused.GetUpperBound(0)
        End If
        If DS.Supports.Count = 0 Then
            GoTo ENDSUB
        End If
        For i = 0 To DS.Supports.Count - 1
            If DS.Supports(i).Type = 0 Then
                UB = UB + 1
                ReDim Preserve Iused(0 To UB)
                Iused(UB) = DS.Supports(i).Index
                Z4 = True
            End If
        Next i
ENDSUB:
        Return Z4
    End Function
    ''' <summary>
    ''' objective adapt units
    ''' </summary>
    ''' <param name="S"></param>
    ''' <param name="U"></param>
    ''' <param name="DoRound"></param>
    ''' <remarks></remarks>
    Sub ModifyUnits_Tieback(ByRef S As Tieback, ByVal U As UnitConversion, ByVal DoRound As Boolean)
        ' Rescales every dimensional field by the factors in U: lengths by Dx, areas by A, inertia
        ' by Dx^4, S and Z moduli by Sx, elastic moduli by E, Fc and Fy by fc, Pressure by PR, the
        ' adhesion limits by S and capacities by F. Ratios such as AllSTR, FSgeo, Cmult, aC1 and
        ' aC2 are left unchanged, as are MUxx, VUxx, MUyy and Vuyy.
        S.Dfix *= U.Dx
        S.Dinternal *= U.Dx
        S.Dstrand *= U.Dx

        S.Afree *= U.A
        S.Astrand *= U.A
        S.Afix *= U.A

        ' Inertia uses the fourth power of the length factor, so a length factor of 2 multiplies
        ' Ixx by 16.
        S.Ixx *= U.Dx ^ 4
        S.Sxx *= U.Sx
        S.Zxx *= U.Sx
        S.Iyy *= U.Dx ^ 4
        S.Syy *= U.Sx
        S.Zyy *= U.Sx

        S.Efix *= U.E
        S.Efree *= U.E

        S.Fc *= U.fc
        S.Fy *= U.fc
        S.Pressure *= U.PR

        S.Clim1 *= U.S
        S.Clim2 *= U.S

        S.Fall *= U.F
        S.FallGEO *= U.F
        S.Fmax *= U.F
        S.FmaxGEO *= U.F

        ' Rounding uses U's digit counts, two extra for Afree and three extra for I, S and Z;
        ' Pressure always rounds to 2.
        If DoRound Then
            S.Dfix = Math.Round(S.Dfix, U.rD)
            S.Dinternal = Math.Round(S.Dinternal, U.rD)
            S.Dstrand = Math.Round(S.Dstrand, U.rD)
            S.Afree = Math.Round(S.Afree, U.rA + 2)
            S.Astrand = Math.Round(S.Astrand, U.rA)
            S.Afix = Math.Round(S.Afix, U.rA)
            S.Ixx = Math.Round(S.Ixx, U.rI + 3)
            S.Sxx = Math.Round(S.Sxx, U.rSx + 3)
            S.Zxx = Math.Round(S.Zxx, U.rSx + 3)
            S.Iyy = Math.Round(S.Iyy, U.rI + 3)
            S.Syy = Math.Round(S.Syy, U.rSx + 3)
            S.Zyy = Math.Round(S.Zyy, U.rSx + 3)
            S.Efix = Math.Round(S.Efix, U.rE)
            S.Efree = Math.Round(S.Efree, U.rE)

            S.Fc = Math.Round(S.Fc, U.rfc)
            S.Fy = Math.Round(S.Fy, U.rfc)
            S.Pressure = Math.Round(S.Pressure, 2)
            S.Clim1 = Math.Round(S.Clim1, U.rS)
            S.Clim2 = Math.Round(S.Clim2, U.rS)

            S.Fall = Math.Round(S.Fall, U.rF)
            S.FallGEO = Math.Round(S.FallGEO, U.rF)
            S.Fmax = Math.Round(S.Fmax, U.rF)
            S.FmaxGEO = Math.Round(S.FmaxGEO, U.rF)

        End If

    End Sub
    ''' <summary>
    ''' Builds a stand-alone record: a header line with MyVER and the unit system, then the section
    ''' text. TiebackFromDatabase reads this header to choose the parse version and the unit
    ''' conversion.
    ''' </summary>
    Function TiebackToDatabase(ByRef S As Tieback, ByRef MyVER As Double, ByRef MyI As ProjectInformation, ByRef DIVS As String) As String
        Dim e As String
        e = e & MyVER & DIVS & CStr(MyI.UnitSystem) & vbCrLf
        TiebackToString(e, S, DIVS, MyVER)
        Return e

    End Function
    'return true if read without errors
    Function TiebackFromDatabase(ByRef e As String, ByRef S As Tieback, ByRef MyI As ProjectInformation, ByRef DIVS As String, ByRef Concrete() As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial) As Boolean
        ' Reads a record written by TiebackToDatabase. Any runtime error jumps to ExitRead and the
        ' function returns False; True is set only after parsing, index capping and unit
        ' conversion all finish.
        Dim MyVER As Double, OS As Integer, nST As Integer
        On Error GoTo ExitRead
        MyVER = GetTextToCharNew(e, nST, DIVS)
        OS = CInt(GetTextToCharNew(e, nST, vbCrLf))

        nST = StringToTieback(e, nST, S, DIVS, MyVER, MyI)

        ' Material indices are capped at the last available concrete and rebar entries.
        S.ConcMatIndex = Math.Min(Concrete.GetUpperBound(0), S.ConcMatIndex)
        S.RebarMatIndex = Math.Min(RebarSteel.GetUpperBound(0), S.RebarMatIndex)

        ' When the stored unit system differs, a converter from the stored to the current system
        ' is built from UnitConvert, indexed by system minus 1, and applied with rounding.
        If OS <> MyI.UnitSystem Then
            Dim mU As UnitConversion
            mU = DetermineUnitConvertor(UnitConvert(OS - 1), UnitConvert(MyI.UnitSystem - 1))
            ModifyUnits_Tieback(S, mU, True)
        End If

        TiebackFromDatabase = True
ExitRead:
    End Function
    ''' <summary>
    ''' Returns the first index whose section equals T1 in every field TiebackMatches compares, or
    ''' -1.
    ''' </summary>
    Function TiebackMatchingIndex(ByRef T1 As Tieback, ByRef T() As Tieback) As Integer
        If T Is Nothing Then Return -1
        For i = 0 To T.GetUpperBound(0)
            If TiebackMatches(T1, T(i)) Then Return i
        Next i
        Return -1
    End Function
    ''' <summary>
    ''' Field-by-field equality with exact Double comparison. StrandColor and FixColor are not
    ''' compared, so sections that differ only in color match.
    ''' </summary>
    Function TiebackMatches(ByRef T1 As Tieback, ByRef T2 As Tieback) As Boolean

        If T1.Name <> T2.Name Then Return False
        If T1.Fmax <> T2.Fmax Then Return False
        If T1.Fall <> T2.Fall Then Return False
        If T1.FmaxGEO <> T2.FmaxGEO Then Return False
        If T1.FallGEO <> T2.FallGEO Then Return False
        If T1.FSgeo <> T2.FSgeo Then Return False
        If T1.UserGeoCap <> T2.UserGeoCap Then Return False
        If T1.IsPressured <> T2.IsPressured Then Return False
        If T1.Pressure <> T2.Pressure Then Return False
        If T1.Efree <> T2.Efree Then Return False
        If T1.Nstrands <> T2.Nstrands Then Return False
        If T1.Dstrand <> T2.Dstrand Then Return False
        If T1.Dinternal <> T2.Dinternal Then Return False
        If T1.Astrand <> T2.Astrand Then Return False
        If T1.Fy <> T2.Fy Then Return False
        If T1.Afree <> T2.Afree Then Return False
        If T1.Efix <> T2.Efix Then Return False
        If T1.Afix <> T2.Afix Then Return False
        If T1.Dfix <> T2.Dfix Then Return False
        If T1.Fc <> T2.Fc Then Return False
        If T1.AllSTR <> T2.AllSTR Then Return False
        If T1.UseDFR_mult <> T2.UseDFR_mult Then Return False
        If T1.DFRmult <> T2.DFRmult Then Return False
        If T1.UseC_mult <> T2.UseC_mult Then Return False
        If T1.Cmult <> T2.Cmult Then Return False
        If T1.UseAdhesionFactors <> T2.UseAdhesionFactors Then Return False
        If T1.Clim1 <> T2.Clim1 Then Return False
        If T1.aC1 <> T2.aC1 Then Return False
        If T1.Clim2 <> T2.Clim2 Then Return False
        If T1.aC2 <> T2.aC2 Then Return False
        If T1.UseWire <> T2.UseWire Then Return False
        If T1.UseHelical <> T2.UseHelical Then Return False
        If T1.Helical_Index <> T2.Helical_Index Then Return False
        If T1.ConcMatIndex <> T2.ConcMatIndex Then Return False
        If T1.RebarMatIndex <> T2.RebarMatIndex Then Return False
        If T1.BarName <> T2.BarName Then Return False
        If T1.Manufacturer <> T2.Manufacturer Then Return False
        If T1.Telephone <> T2.Telephone Then Return False
        If T1.ManWeb <> T2.ManWeb Then Return False
        If T1.ManCountry <> T2.ManCountry Then Return False
        If T1.Ixx <> T2.Ixx Then Return False
        If T1.Sxx <> T2.Sxx Then Return False
        If T1.Zxx <> T2.Zxx Then Return False
        If T1.MUxx <> T2.MUxx Then Return False
        If T1.VUxx <> T2.VUxx Then Return False
        If T1.Iyy <> T2.Iyy Then Return False
        If T1.Syy <> T2.Syy Then Return False
        If T1.Zyy <> T2.Zyy Then Return False
        If T1.MUyy <> T2.MUyy Then Return False
        If T1.Vuyy <> T2.Vuyy Then Return False
        If T1.Type <> T2.Type Then Return False
        If T1.BeamDes <> T2.BeamDes Then Return False
        If T1.Adhesion_Mode <> T2.Adhesion_Mode Then Return False
        Return True


    End Function
    ''' <summary>
    ''' Reallocates T2 to T1's bounds and copies each element; since Tieback is a Structure, later
    ''' edits to T2 do not affect T1.
    ''' </summary>
    Sub TiebackCopyArray(ByRef T1() As Tieback, ByRef T2() As Tieback)
        Dim UB As Integer = T1.GetUpperBound(0)
        ReDim T2(0 To UB)
        For i As Integer = 0 To UB
            T2(i) = T1(i)
        Next

    End Sub
    ''' <summary>
    ''' calc values from tieback for fem
    ''' removed concrete area in fix zone
    ''' </summary>
    ''' <param name="T"></param>
    ''' <param name="A">area of the free zone</param>
    ''' <param name="Ixx">moment of inertia of the free zone</param>
    ''' <param name="Iyy">moment of inertia of the free zone</param>
    ''' <param name="E">elasticity module of the free zone</param> 
    ''' <remarks></remarks>
    Sub TiebackSetFEMproperties(ByRef FixedZone As Boolean, ByRef T As Tieback, ByRef P3 As Project3D_Deep, ByRef A As Double, ByRef Ixx As Double, ByRef Iyy As Double, ByRef E As Double, ByRef G As Double, ByRef J As Double, ByRef W As Double, ByRef THETAmemberDEG As Double, ByRef v As Double)
        ' Produces axial, bending and torsion properties for a finite element member. It starts
        ' from the free zone steel: A=Afree, E=Efree, the stored inertias, J=sqrt(Ixx^2+Iyy^2)
        ' computed before any fixed zone additions, Poisson ratio 0.25 and W=0. Lengths are then
        ' converted with ConvDX and E with ConvFY/ConvDX^2, and G = E/(2*(1+v)) = E/2.5.
        Ixx = T.Ixx
        Iyy = T.Iyy
        E = T.Efree
        v = 0.25
        A = T.Afree
        J = Math.Sqrt(Ixx ^ 2 + Iyy ^ 2)
        W = 0

        ' In the fixed zone every type except 4 adds the grout as a steel equivalent through the
        ' modular ratio mZ = concrete E / Efree.
        If FixedZone Then
            Select Case T.Type
                Case 4 'minipiles
                Case Else 'add concrete
                    ' Added inertia is the PipeI value for diameter Dfix and thickness 0.5*Dfix
                    ' minus the steel inertia, floored at 0, times mZ. Added area is the full
                    ' pi*Dfix^2/4 times mZ, with no steel area removed. Example: Dfix=6, concrete
                    ' E=3600, Efree=28500 gives mZ=0.1263 and adds 3.57 to A.
                    Dim MyDI As Double = Math.Max(PipeI(T.Dfix, 0.5 * T.Dfix, 4) - Ixx, 0)
                    Dim mZ As Double = P3.Concrete(T.ConcMatIndex).E / T.Efree
                    Ixx += MyDI * mZ
                    MyDI = Math.Max(PipeI(T.Dfix, 0.5 * T.Dfix, 4) - Iyy, 0)
                    Iyy += MyDI * mZ
                    A += 0.25 * Math.PI * T.Dfix ^ 2 * mZ
            End Select
        End If

        'convert in m, KN ,kpa
        A *= P3.GeneralInfo.ConvDX ^ 2
        ' E takes the force factor over the squared length factor, the same conversion that A and
        ' the inertias get through ConvDX.
        E *= P3.GeneralInfo.ConvFY / P3.GeneralInfo.ConvDX ^ 2
        Ixx *= P3.GeneralInfo.ConvDX ^ 4
        Iyy *= P3.GeneralInfo.ConvDX ^ 4
        J *= P3.GeneralInfo.ConvDX ^ 4
        ' G is derived after E has been converted, so it is already in the converted units.
        G = E / (2 * (1 + v))


    End Sub
    ''' <summary>
    ''' Builds a one-line description: the name, then type-specific text (strand diameter and count,
    ''' bar name with diameter and count, or a fixed label for types 2 to 4), then Fy rounded to
    ''' RoundF+1 digits. Any other type gets only the name and Fy.
    ''' </summary>
    Function ReturnTiebackDescription(ByRef T As Tieback, ByRef P3 As Project3D_Deep) As String
        Dim mStr As String = T.Name
        Select Case T.Type
            Case 0
                mStr &= " strand diameter: " & Math.Round(T.Dstrand, P3.GeneralInfo.RoundDX) & " " & P3.GeneralInfo.UnitD & " number of strands: " & T.Nstrands
            Case 1
                mStr &= " bar name: " & T.BarName & " bar diameter: " & Math.Round(T.Dstrand, P3.GeneralInfo.RoundDX) & " " & P3.GeneralInfo.UnitD & " number of bars: " & T.Nstrands
            Case 2
                mStr &= " user area defined"
            Case 3
                mStr &= " micropile with pipe"
            Case 4
                mStr &= " micropile with H beam"

        End Select
        mStr &= " fy= " & Math.Round(T.Fy, P3.GeneralInfo.RoundF + 1) & P3.GeneralInfo.UnitFy
        Return mStr
    End Function

End Module
End Namespace
