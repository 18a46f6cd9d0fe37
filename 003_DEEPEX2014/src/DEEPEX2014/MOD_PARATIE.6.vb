' Turns one support (a hydraulic strut, a timber strut, a concrete slab or a raker) into a
' one-line elastoplastic spring command, WIRE or ELPL, and writes a readable derivation of its
' numbers into CalcString1. All four functions follow the same path: divide capacity and prestress
' by the spacing SP.S, compute stiffness as area over a unit divisor, the spacing and the free
' length, apply the adjustments for that support type, then format the command. CalcString1 is
' reassigned at the start of each derivation, so its text must be read before the next call.
' Compression capacity is written as a negative number and tension as a positive one.
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.Profiles
Imports DeepExLink
Imports DeepExLink.DeepEx_LinkFunctionsMP
Imports GMap.NET.WindowsForms.Markers
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Namespace DEEPEX2014
Partial Module MOD_PARATIE


	''' <summary>
	''' MyN indexes SP.Pult, SP.Prestress and SP.IsPrestressed. OptGenWire selects the WIRE layout
	''' over the ELPL layout, and the two layouts place the angle in different fields.
	''' </summary>
	Function PAR_GEN_ELPL_FromHydStrut(ByVal ename As String, ByVal wname As String, ByRef SP As Support, ByRef SB As HydraulicStrut, ByRef mat As String, ByVal MyN As Integer, ByRef MyAngle As Double, ByVal MyU As Integer, ByRef MyI As ProjectInformation, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByVal OptGenWire As Boolean, ByRef P3 As Project3D_Deep) As String
		PAR_GEN_ELPL_FromHydStrut = ""

		'returns a wire in strings
		'wire ename wname Z1 E A Angle
		'---------------------------------------------------------
		Dim ka As Double
		' 144 is the divisor when MyU is below 2. For MyU of 2 or more it is replaced by
		' 1/ConvDX^2 two lines below.
		Dim L As Double = 144 'units to feet
		' Capacity per unit of spacing, made negative to mark compression: Pult 100 with S 10
		' gives K_PU = -10.
		Dim K_PU As Double = Math.Round(-SP.Pult(MyN) / SP.S, 5)
		Dim K_PT As Double = 0
		Dim K_PR As Double = Math.Round(SP.Prestress(MyN) / SP.S, 4)
		Dim F_PR As Double = SP.Prestress(MyN)
		' Both the per-spacing and the total prestress are zeroed, so the command and the
		' derivation text agree.
		If SP.IsPrestressed(MyN) = False Then
			K_PR = 0
			F_PR = 0
		End If
		'------------
		If MyU = 2 Then L = 100 * 100 'means the kip in to inch
		If MyU >= 2 Then L = 1 / MyI.ConvDX ^ 2 'means the units of InM WithM With MyC
		'EQUIVALENT STRUT AREA FOR CIRCULAR SECTIONS

		'--------------------------------------------------
		'CONTROL IF THE DESIGNER WISHES TO ADJUST STIFFNESS

		Dim FeFx As Double = SP.StiffAdjustPercent / 100
		' When adjustment is off the factor is 1, whatever percentage is stored.
		If SP.AdjustStiffness = False Then FeFx = 1
		' Equivalent area comes from the strut section, using the free length and the E of the
		' first steel entry in P3.
		Dim EQAS As Double = SB.ReturnEquivalenArea(SP.Lfree, P3.Steel(0).E)
		' Worked example: FeFx 1, area 10, L 144, S 10, Lfree 20 gives 10/144/10/20 = 0.0003472222
		' after rounding.
		ka = FeFx * EQAS / L
		'ka converted to Kip Units
		ka = ka * 1 / SP.S 'to match k/ft
		ka = ka * 1 / SP.Lfree
		' Rounding to 10 decimals keeps the number printed in the command short; very small
		' stiffnesses can round to 0.
		ka = Math.Round(ka, 10)

		CalcString1 = tempSpace1 + "*Strut support at elevation " & SP.Z & " for wall " & wname & " modeled as elastoplastic spring" & vbNewLine
		If SB.MainStrutSection.IsDoubleMember = False Then
			CalcString1 += tempSpace1 + "*Convert Strut to Elastoplastic Spring: Stiffness a/L= Effective length factor x (Area/ConvA) /  [Spacing x Free Length ] =>" & vbNewLine
			CalcString1 += tempSpace1 + "*Stiffness a/L= " & FeFx & "x (" & Math.Round(EQAS, 4) & MyI.UnitA & "/" & L & MyI.UnitA & " /" & MyI.UnitL & "2) /[" & SP.S & " " & MyI.UnitL & " x " & SP.Lfree & " " & MyI.UnitL & "] = " & ka & vbNewLine
		Else
			' The doubling comes after rounding, so a double member gets exactly twice the rounded
			' single value.
			ka = 2 * ka 'kA in kip area units
			CalcString1 += tempSpace1 + "*Convert Strut to Elastoplastic Spring double member: Stiffness a/L= Effective length factor x (2 x Area/ConvA) /  [Spacing x Free Length ] =>" & vbNewLine
			CalcString1 += tempSpace1 + "*Stiffness 2a/L= " & FeFx & "x (" & Math.Round(EQAS, 4) & MyI.UnitA & "/" & L & MyI.UnitA & " /" & MyI.UnitL & "2) /[" & SP.S & " " & MyI.UnitL & " x " & SP.Lfree & " " & MyI.UnitL & "] = " & ka & vbNewLine

		End If
		CalcString1 += tempSpace1 + "*Ultimate Capacity =   Ultimate Capacity / Spacing = " & Math.Round(SP.Pult(MyN), 3) & "/ " & SP.S & " = " & Math.Round(K_PU, 3) & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
		CalcString1 += tempSpace1 + "*Strut Prestress/Spacing = " & Math.Round(F_PR, 3) & " " & MyI.UnitF & "/ " & Math.Round(SP.S, 3) & " " & MyI.UnitL & " = " & K_PR & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
		If SP.AllowTension = True Then
			CalcString1 += tempSpace1 + "* Strut tension permitted by user: equal and negative to compression capacity: " & vbNewLine
			' Tension capacity mirrors compression as a positive value, e.g. K_PU -10 gives K_PT
			' 10.
			K_PT = -K_PU
		End If
		' This check comes after the tension step, so an elastic strut that allows tension ends up
		' with limits of -10000000 and 10000000. Without tension, K_PT stays 0.
		If SB.MainStrutSection.ModelAsElastic Then
			CalcString1 += tempSpace1 + "* Strut modeled as elastic, set very high capacity limits: " & vbNewLine
			If SP.AllowTension Then
				K_PT = 10000000
			End If
			K_PU = -10000000
		End If

		Dim ExT As String = ""
		' The " slave" suffix is added as the last token of either command layout.
		If SP.IsSlave = True Then ExT = " slave"

		'-------------------
		If OptGenWire = True Then
			' WIRE fields: element, wall, elevation, material, stiffness, prestress, angle,
			' compression limit, tension limit.
			PAR_GEN_ELPL_FromHydStrut = tempSpace1 + "WIRE " & ename & " " & wname & " " & SP.Z & " " & mat & " " & ka & " " & K_PR & " " & MyAngle & " " & K_PU & " " & K_PT & ExT & vbNewLine & vbNewLine
		Else
			' ELPL fields: element, wall, elevation, material, stiffness, prestress, compression
			' limit, tension limit, angle.
			PAR_GEN_ELPL_FromHydStrut = tempSpace1 + "ELPL " & ename & " " & wname & " " & SP.Z & " " & mat & " " & ka & " " & K_PR & " " & K_PU & " " & K_PT & " " & MyAngle & ExT & vbNewLine & vbNewLine
		End If
	End Function

	''' <summary>
	''' Same flow as the hydraulic strut, but it uses the section area SB.A directly and has no
	''' double-member branch.
	''' </summary>
	Function PAR_GEN_ELPL_FromTimberStrut(ByVal ename As String, ByVal wname As String, ByRef SP As Support, ByRef SB As TimberSection, ByRef mat As String, ByVal MyN As Integer, ByRef MyAngle As Double, ByVal MyU As Integer, ByRef MyI As ProjectInformation, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByRef OptGenWire As Boolean) As String
		PAR_GEN_ELPL_FromTimberStrut = ""

		'returns a wire in strings
		'wire ename wname Z1 E A Angle
		'---------------------------------------------------------
		Dim ka As Double
		Dim L As Double = 144 'units to feet
		Dim K_PU As Double = Math.Round(-SP.Pult(MyN) / SP.S, 5)
		Dim K_PT As Double = 0
		Dim K_PR As Double = Math.Round(SP.Prestress(MyN) / SP.S, 4)
		Dim F_PR As Double = SP.Prestress(MyN)
		If SP.IsPrestressed(MyN) = False Then
			K_PR = 0
			F_PR = 0
		End If
		If MyU = 2 Then L = 100 * 100 'means the kip in to inch
		If MyU >= 2 Then L = 1 / MyI.ConvDX ^ 2 'means the units of InM WithM With MyC

		'--------------------------------------------------
		'CONTROL IF THE DESIGNER WISHES TO ADJUST STIFFNESS

		Dim FeFx As Double = SP.StiffAdjustPercent / 100
		If SP.AdjustStiffness = False Then FeFx = 1
		' Worked example: area 20, L 144, S 8, Lfree 15 gives ka = 20/144/8/15 ≈ 0.0011574074.
		ka = FeFx * SB.A / L
		'ka converted to Kip Units
		ka = ka * 1 / SP.S 'to match k/ft
		ka = ka * 1 / SP.Lfree 'now it's the form kip/ft in wires
		ka = Math.Round(ka, 10)

		CalcString1 = tempSpace1 + "*Strut support at elevation " & SP.Z & " for wall " & wname & " modeled as elastoplastic spring" & vbNewLine
		CalcString1 += tempSpace1 + "*Convert Strut to Elastoplastic Spring: Stiffness a/L= Effective length factor x (Area/ConvA) /  [Spacing x Free Length ] =>" & vbNewLine
		CalcString1 += tempSpace1 + "*Stiffness a/L= " & FeFx & "x (" & Math.Round(SB.A, 4) & MyI.UnitA & "/" & L & MyI.UnitA & " /" & MyI.UnitL & "2) /[" & SP.S & " " & MyI.UnitL & " x " & SP.Lfree & " " & MyI.UnitL & "] = " & ka & vbNewLine
		CalcString1 += tempSpace1 + "*Ultimate Capacity =   Ultimate Capacity / Spacing = " & Math.Round(SP.Pult(MyN), 3) & "/ " & SP.S & " = " & Math.Round(K_PU, 3) & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
		CalcString1 += tempSpace1 + "*Strut Prestress/Spacing = " & Math.Round(F_PR, 3) & " " & MyI.UnitF & "/ " & Math.Round(SP.S, 3) & " " & MyI.UnitL & " = " & K_PR & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
		If SP.AllowTension = True Then
			CalcString1 += tempSpace1 + "* Strut tension permitted by user: equal and negative to compression capacity: " & vbNewLine
			' This tension value is replaced a few lines below, because the elastic limits are
			' applied in every case here.
			K_PT = -K_PU
		End If
		' Timber struts always get the very high elastic limits. Compression becomes -10000000,
		' and tension becomes 10000000 only when the user allows it.
		CalcString1 += tempSpace1 + "* Strut modeled as elastic, set very high capacity limits: " & vbNewLine
		If SP.AllowTension = True Then
			K_PT = 10000000
		End If
		K_PU = -10000000

		Dim ExT As String = ""
		If SP.IsSlave = True Then ExT = " slave"

		'-------------------
		If OptGenWire = True Then
			PAR_GEN_ELPL_FromTimberStrut = tempSpace1 + "WIRE " & ename & " " & wname & " " & SP.Z & " " & mat & " " & ka & " " & K_PR & " " & MyAngle & " " & K_PU & " " & K_PT & ExT & vbNewLine & vbNewLine
		Else
			PAR_GEN_ELPL_FromTimberStrut = tempSpace1 + "ELPL " & ename & " " & wname & " " & SP.Z & " " & mat & " " & ka & " " & K_PR & " " & K_PU & " " & K_PT & " " & MyAngle & ExT & vbNewLine & vbNewLine
		End If
	End Function

	''' <summary>
	''' Slab variant: it has no wire option, tension handling or elastic override. Compression
	''' capacity keeps the value from Pult.
	''' </summary>
	Function PAR_GEN_ELPL_FromSLAB(ByVal ename As String, ByVal wname As String, ByRef SP As Support, ByRef SB As ConcreteSection, ByRef mat As String, ByVal MyN As Integer, ByRef MyAngle As Double, ByVal MyU As Integer, ByRef MyI As ProjectInformation, ByRef CalcString1 As String, ByRef tempSpace1 As String) As String
		PAR_GEN_ELPL_FromSLAB = ""
		'returns a wire in strings
		'wire ename wname Z1 E A Angle
		'---------------------------------------------------------
		Dim ka As Double
		Dim L As Double = 144 'units to feet
		Dim K_PU As Double = Math.Round(-SP.Pult(MyN) / SP.S, 5)
		Dim K_PT As Double = 0
		Dim K_PR As Double = Math.Round(SP.Prestress(MyN) / SP.S, 4)
		Dim F_PR As Double = SP.Prestress(MyN)
		If SP.IsPrestressed(MyN) = False Then
			K_PR = 0
			F_PR = 0
		End If
		If MyU = 2 Then L = 100 * 100 'means the kip in to inch
		If MyU >= 2 Then L = 1 / MyI.ConvDX ^ 2 'means the units of InM WithM With MyC

		'--------------------------------------------------
		'CONTROL IF THE DESIGNER WISHES TO ADJUST STIFFNESS

		Dim FeFx As Double = SP.StiffAdjustPercent / 100
		If SP.AdjustStiffness = False Then FeFx = 1
		' Only this variant also treats a zero or negative percentage as 1, so a stored 0% cannot
		' null the stiffness.
		If FeFx <= 0 Then FeFx = 1
		' Worked example: area 1.5, L 144, S 1, Lfree 30 gives 1.5/144/1/30 ≈ 0.0003472222.
		ka = FeFx * SB.A / L
		'ka converted to Kip Units
		ka = ka * 1 / SP.S 'to match k/ft
		ka = ka * 1 / SP.Lfree 'now it's the form kip/ft in wires
		ka = Math.Round(ka, 10)

		CalcString1 = tempSpace1 + "*Slab support at elevation " & SP.Z & " for wall " & wname & " modeled as elastoplastic spring" & vbNewLine
		CalcString1 += tempSpace1 + "*Convert Slab to Elastoplastic Spring: Stiffness a/L=  (Effective length factor Rfix) x (Area/ConvA) /  [Spacing x Free Length ] =>" & vbNewLine
		CalcString1 += tempSpace1 + "*Stiffness a/L= " & FeFx & "x (" & Math.Round(SB.A, 4) & MyI.UnitA & "/" & L & MyI.UnitA & " /" & MyI.UnitL & "2) /[" & SP.S & " " & MyI.UnitL & " x " & SP.Lfree & " " & MyI.UnitL & "] = " & ka & vbNewLine
		CalcString1 += tempSpace1 + "*Ultimate Capacity =   Ultimate Capacity / Spacing = " & Math.Round(SP.Pult(MyN), 3) & "/ " & SP.S & " = " & Math.Round(K_PU, 3) & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
		CalcString1 += tempSpace1 + "*Slab Prestress/Spacing = " & Math.Round(F_PR, 3) & " " & MyI.UnitF & "/ " & Math.Round(SP.S, 3) & " " & MyI.UnitL & " = " & K_PR & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
		' The slab always emits ELPL with a tension limit of 0, using the caller's MyAngle.
		Dim ExT As String = ""
		If SP.IsSlave = True Then ExT = " slave"
		'-------------------

		PAR_GEN_ELPL_FromSLAB = tempSpace1 + "ELPL " & ename & " " & wname & " " & SP.Z & " " & mat & " " & ka & " " & K_PR & " " & K_PU & " " & K_PT & " " & MyAngle & ExT & vbNewLine & vbNewLine
	End Function

	''' <summary>
	''' Raker variant: it takes its angle from SP.Angle rather than a parameter. It can scale by the
	''' out-of-plane angle and can route stiffness through a heel block.
	''' </summary>
	Function PAR_GEN_ELPL_FromRaker(ByVal ename As String, ByVal wname As String, ByRef SP As Support, ByRef SB As Strut, ByRef mat As String, ByVal MyN As Integer, ByVal MyU As Integer, ByRef MyI As ProjectInformation, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByRef DS As DesignSection, ByRef OptConsiderOutOfPlaneB As Boolean, ByRef OptGenWire As Boolean, ByRef P3 As Project3D_Deep) As String
		PAR_GEN_ELPL_FromRaker = ""

		'returns a wire in strings
		'wire ename wname Z1 E A Angle
		'---------------------------------------------------------
		Dim ka As Double
		Dim L As Double = 144 'units to feet
		Dim K_PU As Double = Math.Round(-SP.Pult(MyN) / SP.S, 5)
		Dim K_PT As Double = 0

		Dim K_PR As Double = Math.Round(SP.Prestress(MyN) / SP.S, 4)
		Dim F_PR As Double = SP.Prestress(MyN)
		If SP.IsPrestressed(MyN) = False Then
			K_PR = 0
			F_PR = 0
		End If
		Dim FeFx As Double = SP.StiffAdjustPercent / 100
		If SP.AdjustStiffness = False Then FeFx = 1
		If MyU = 2 Then L = 100 * 100 'means the kip in to inch
		If MyU >= 2 Then L = 1 / MyI.ConvDX ^ 2 'means the units of InM WithM With MyC
		' The stiffness factor FeFx is not applied here. It is multiplied in after the
		' out-of-plane cosine.
		ka = SB.BM.A / L
		'ka converted to Kip Units
		ka = ka * 1 / SP.S 'to match k/ft
		ka = ka * 1 / SP.Lfree 'now it's the form kip/ft in wires
		ka = Math.Round(ka, 10)

		Dim a As Double
		' When the out-of-plane option is off these strings stay Nothing, and VB's & treats
		' Nothing as empty text, so the derivation simply omits the cosine terms.
		Dim a_angle As String
		Dim F_angle As String
		a = 1
		If OptConsiderOutOfPlaneB = True Then
			' AnglePlane is in degrees. For 30 degrees a ≈ 0.866, so ka 0.001 becomes about
			' 0.000866, and prestress is scaled by the same factor.
			a = Math.Cos(SP.AnglePlane * Math.PI / 180)
			ka = ka * a
			a_angle = " cos(" & GREEK_BETA & "= " & Math.Round(SP.AnglePlane, 2) & ") "
			F_angle = "cos(" & GREEK_BETA & ") "
			K_PR *= a
		End If
		' Applied after rounding, so the final ka is not rounded again.
		ka = ka * FeFx
		CalcString1 = tempSpace1 + "*Raker support at elevation " & SP.Z & " for wall " & wname & " modeled as elastoplastic spring" & vbNewLine
		If SB.IsDoubleMember = False Then
			CalcString1 += tempSpace1 + "*Convert Raker to Elastoplastic Spring: Stiffness a/L= (Area/ConvA) /  [Spacing x Free Length ] =>" & vbNewLine
			CalcString1 += tempSpace1 + "*Stiffness " & Math.Round(FeFx, 3) & " x " & F_angle & "a/L= (" & a_angle & Math.Round((SB.BM.A), 4) & MyI.UnitA & "/" & L & MyI.UnitA & " /" & MyI.UnitL & "2) /[" & SP.S & " " & MyI.UnitL & " x " & SP.Lfree & " " & MyI.UnitL & "] = " & ka & vbNewLine
		Else
			' The double-member doubling includes any cosine and FeFx factors already applied.
			ka = 2 * ka
			CalcString1 += tempSpace1 + "*Convert Raker to Elastoplastic Spring with double member: Stiffness a/L= (2 x Area/ConvA) /  [Spacing x Free Length ] =>" & vbNewLine
			CalcString1 += tempSpace1 + "*Stiffness " & Math.Round(FeFx, 3) & " x " & F_angle & "a/L= 2 x (" & a_angle & Math.Round((SB.BM.A), 4) & MyI.UnitA & "/" & L & MyI.UnitA & " /" & MyI.UnitL & "2) /[" & SP.S & " " & MyI.UnitL & " x " & SP.Lfree & " " & MyI.UnitL & "] = " & ka & vbNewLine
		End If
		CalcString1 += tempSpace1 + "*Ultimate Capacity (negative compression, + tension) =   Ultimate Capacity / Spacing = -" & Math.Round(SP.Pult(MyN), 3) & "/ " & SP.S & " = " & Math.Round(K_PU, 3) & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
		CalcString1 += tempSpace1 + "*Raker " & F_angle & "Prestress/Spacing = " & a_angle & Math.Round(F_PR, 3) & " " & MyI.UnitF & "/ " & Math.Round(SP.S, 3) & " " & MyI.UnitL & " = " & K_PR & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
		K_PT = K_PU
		' Default tension limit for a raker is a small positive 0.1 rather than 0.
		K_PT = 0.1
		'---------------------------------------------------
		'6.10.2009
		'THE RAKER SEEMS TO MODEL ME BRACES AND THE OLD PARATIE CODE
		'COULD RESULT LARGE UNDERESTIMATIONS OF LOADS ACTING ON IT.
		'NOT ONLY THAT BUT DOUBLE MEMBERS PRESENT A BIG PROBLEM HERE
		'AS THE DEFORMATIONS ARE RESULTED MEANINGLESS
		'THEREFORE ELASTIC MODELING IS NECESSARY
		'THIS CANNOT SIMULATE CONCENTRATED LOAD RESPONSE HOWEVER
		'CONTINUOUS STRUCTURAL ACTION CAN BE SETTLED!!!!!!!!!!

		If SB.ModelAsElastic Then
			CalcString1 += tempSpace1 + "* Raker modeled as elastic, set very high capacity limits: " & vbNewLine
			' The elastic override comes before the tension step, so allowing tension then gives a
			' tension limit of 10000000.
			K_PU = -10000000
		End If
		'-------------------------------------------------
		If SP.AllowTension = True Then
			CalcString1 += tempSpace1 + "* Raker tension permitted by user: equal and negative to compression capacity: " & vbNewLine
			' With allowed tension the limit mirrors compression; e.g. K_PU -10 gives K_PT 10.
			K_PT = -K_PU
		End If

		' Capacities are scaled by the cosine only for non-elastic rakers, so the very high
		' elastic limits stay unscaled. Worked example: a = 0.866 with K_PU -10 gives about -8.66.
		If OptConsiderOutOfPlaneB = True And SB.ModelAsElastic = False Then K_PT *= a : K_PU *= a
		Dim ExT As String = ""
		If SP.IsSlave = True Then ExT = " slave"
		'correct a value in case of heel block existence
		Dim kaDH As Double = 0
		If OptGenWire = True Then
			If SP.IsConnectedToHeelBlock Then
				' For a raker tied to a heel block, the stiffness written is the value from
				' RakersAdjustAbyL_ForHeelblocks, which also receives the derivation text and the
				' heel block selected by SP.HeelBlockConnectionIndex.
				kaDH = RakersAdjustAbyL_ForHeelblocks(SP, DS.HeelBlocks(SP.HeelBlockConnectionIndex), ka, DS, CalcString1, tempSpace1, P3)
				PAR_GEN_ELPL_FromRaker = tempSpace1 + "WIRE " & ename & " " & wname & " " & SP.Z & " " & mat & " " & kaDH & " " & K_PR & " " & SP.Angle & " " & K_PU & " " & K_PT & ExT & vbNewLine & vbNewLine
			Else
				PAR_GEN_ELPL_FromRaker = tempSpace1 + "WIRE " & ename & " " & wname & " " & SP.Z & " " & mat & " " & ka & " " & K_PR & " " & SP.Angle & " " & K_PU & " " & K_PT & ExT & vbNewLine & vbNewLine
			End If

		Else
			If SP.IsConnectedToHeelBlock Then
				' The ELPL branch makes the same heel-block substitution, using the ELPL field
				' order.
				kaDH = RakersAdjustAbyL_ForHeelblocks(SP, DS.HeelBlocks(SP.HeelBlockConnectionIndex), ka, DS, CalcString1, tempSpace1, P3)
				PAR_GEN_ELPL_FromRaker = tempSpace1 + "ELPL " & ename & " " & wname & " " & SP.Z & " " & mat & " " & kaDH & " " & K_PR & " " & K_PU & " " & K_PT & " " & SP.Angle & ExT & vbNewLine & vbNewLine
			Else
				PAR_GEN_ELPL_FromRaker = tempSpace1 + "ELPL " & ename & " " & wname & " " & SP.Z & " " & mat & " " & ka & " " & K_PR & " " & K_PU & " " & K_PT & " " & SP.Angle & ExT & vbNewLine & vbNewLine
			End If

		End If
	End Function

End Module
End Namespace
