' Converts one wall support (a steel strut, a hydraulic strut or a tieback) into a single text
' command for the analysis input, either a "trus" element or an "ELPL"/"WIRE" elastoplastic
' spring. Each function follows the same path. It picks an area conversion factor from the unit
' code MyU. It computes stiffness per unit wall length by dividing by the spacing SP.S, and
' optionally by free length, a cosine of the out-of-plane angle and a percentage adjustment. It
' then turns prestress and capacity into per-spacing values. Alongside the returned command, each
' function writes a human-readable derivation into the ByRef CalcString1, which it starts afresh
' rather than appending to.
Option Explicit On
Option Strict On

Imports System.Data.SqlTypes
Imports System.Resources
Imports DEEPEX2014.MOD_Combinations
Imports DEEPEX2014.MOD_Ground
Imports DEEPEX2014.MOD_Hexadecimal
Imports DEEPEX2014.MOD_Mesh
Imports DEEPEX2014.MOD_Struts
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_System
Imports DEEPEX2014.MOD_Tiebacks
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MODoutput_Results
Imports DEEPEX2014.MODplot_Base
Imports DEEPEX2014.MODplot_PartialGraphs
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014


Partial Module MOD_PARATIE

    ''' <summary>
    ''' Builds a "trus" line for a steel strut. Stiffness here is area over factor over spacing,
    ''' with no length term. Capacity is only emitted for yielding struts, and it is taken from the
    ''' first active stage rather than stage MyN.
    ''' </summary>
    Public Function PAR_GEN_TRUS(ByRef ename As String, ByRef SP As Support, ByRef SB As Strut, ByRef mat As String, ByVal UseGap As Boolean,
                   ByVal MyN As Integer, ByVal MyU As Integer, ByRef MyI As ProjectInformation, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByRef OptConsiderOutOfPlaneB As Boolean) As String
        'NUEVAS INSTRUCTION llama cuando wall tiene supports con espaciado
        'Material had the form  MAT De E 210000000 Reinf1 In 0.0 0.60
        Dim stiff As Double, capgap As String, slaveStr As String
        stiff = 0.0 : capgap = ""
        PAR_GEN_TRUS = ""
        ' Area factor: 144 when MyU is below 2, 100^2 = 10000 when MyU is 2, and 1/ConvDX^2 when
        ' MyU is above 2. The same three-way choice is repeated in every function below.
        Dim AdimeFactor1 As Double = 144  'Divide by FACTOR
        If MyU = 2 Then
            AdimeFactor1 = 100 ^ 2
        End If
        If MyU > 2 Then
            AdimeFactor1 = 1.0 / (MyI.ConvDX ^ 2)
        End If
        ' Example: A = 20, factor 144, S = 2 gives 20/144/2 ≈ 0.0694. A double member gives ≈
        ' 0.1389. With the out-of-plane option and a 30° angle this becomes ≈ 0.1203, and an 80%
        ' adjustment then gives ≈ 0.0962.
        stiff = SB.BM.A / AdimeFactor1 / SP.S
        'Consider double member
        If SB.IsDoubleMember Then
            stiff = stiff * 2
        End If
        ' These locals start at 0, so prest stays 0 when the support is not prestressed in stage
        ' MyN. In that case the commentary prints a zero prestress.
        Dim caps, tempcap, prest As Double
        If SP.IsPrestressed(MyN) Then
            prest = SP.Prestress(MyN)
            tempcap = SP.Prestress(MyN) / SP.S
        End If
        If SP.IsPrestressed(MyN) = False Then
            tempcap = 0.0
        End If
        If UseGap Then
            capgap = "gap"
        Else
            capgap = "no"
        End If

        ' A yielding strut always gets "no" here, so the "gap" flag survives only for struts
        ' modeled as elastic.
        If SB.ModelAsElastic = False Then
            capgap = "no"
        End If
        'Check if cos(z) is for the angle of the plane or by default 90.0
        Dim CosBetaTxt, BetaTxt As String
        ' cosBeta stays 1 when the out-of-plane option is off. This leaves stiffness, prestress
        ' and the capacity below unchanged, and the BetaTxt/CosBetaTxt labels stay empty.
        Dim cosBeta As Double = 1 : CosBetaTxt = "" : BetaTxt = ""
        If OptConsiderOutOfPlaneB Then
            cosBeta = Math.Cos(SP.AnglePlane * Math.PI / 180.0)
            stiff = stiff * cosBeta
            CosBetaTxt = " cos(" & GREEK_BETA & "= " & Math.Round(SP.AnglePlane, 2) & ") "
            BetaTxt = " cos(" & GREEK_BETA & ") "
            tempcap = tempcap * cosBeta
        End If
        ' StiffAdjustPercent is a percentage, so 80 becomes 0.8. It is ignored, using a factor of
        ' 1, unless AdjustStiffness is set.
        Dim AdjFactor As Double = SP.StiffAdjustPercent / 100
        If SP.AdjustStiffness = False Then
            AdjFactor = 1
        End If
        stiff = stiff * AdjFactor
        ' The global OptionIgnoreParatieCommentsB suppresses all commentary. When it is clear,
        ' CalcString1 is overwritten here, so any text the caller passed in is discarded.
        If Not OptionIgnoreParatieCommentsB Then
            CalcString1 = tempSpace1 & "*Support at Elevation " & SP.Z & " " & MyI.UnitL & " Is a steel strut With strut section " & SB.Name & vbNewLine
            If SB.IsDoubleMember = False Then
                CalcString1 = CalcString1 & tempSpace1 & "*Convert Strut To Truss: Thickness/UnitLength = (Area/ConvA) /  Spacing =>" & vbNewLine
                CalcString1 = CalcString1 & tempSpace1 & "*Stiffness " & Math.Round(AdjFactor, 3) & " x " & BetaTxt & "a/L= (" & CosBetaTxt & Math.Round(SB.BM.A, 4) & MyI.UnitA & "/" & AdimeFactor1 & MyI.UnitA & " /" & MyI.UnitL & "2) /" & SP.S & " " & MyI.UnitL & " = " & stiff & MyI.UnitL & vbNewLine
            Else
                CalcString1 = CalcString1 & tempSpace1 & "*Convert Strut to Truss: Thickness/UnitLength = (2 x Area/ConvA) /  Spacing =>" & vbNewLine
                CalcString1 = CalcString1 & tempSpace1 & "*Stiffness  " & Math.Round(AdjFactor, 3) & " x " & BetaTxt & "a/L= (" & CosBetaTxt & Math.Round(2 * SB.BM.A, 4) & MyI.UnitA & "/" & AdimeFactor1 & MyI.UnitA & " /" & MyI.UnitL & "2) /" & SP.S & " " & MyI.UnitL & " = " & stiff & MyI.UnitL & vbNewLine
            End If
            '***************************************************************
            CalcString1 = CalcString1 & tempSpace1 & "*Strut  " & BetaTxt & "Prestress/Spacing = " & CosBetaTxt & Math.Round(prest, 3) & " " & MyI.UnitF & "/ " & Math.Round(SP.S, 3) & " " & MyI.UnitL & " = " & tempcap & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
        End If

        If SB.ModelAsElastic = False Then
            Dim i As Integer
            ' Scans the stage activity flags and uses Pult of the first active stage. The value is
            ' negated so the compression capacity is negative, rounded to 4 places, and then
            ' scaled by cosBeta after the rounding. If no stage is active, caps keeps its default
            ' of 0.
            For i = 0 To SP.IsActive.GetUpperBound(0)
                If SP.IsActive(i) Then
                    caps = Math.Round(-SP.Pult(i) / SP.S, 4) * cosBeta
                    Exit For
                End If
            Next
            If Not OptionIgnoreParatieCommentsB Then
                CalcString1 = CalcString1 & tempSpace1 & "*Strut Capacity/Spacing - (for compression)= " & CosBetaTxt & Math.Round(-SP.Pult(i), 3) & " " & MyI.UnitF & "/ " & Math.Round(SP.S, 3) & " " & MyI.UnitL & " = " & caps & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
            End If
        Else
            If Not OptionIgnoreParatieCommentsB Then
                CalcString1 = CalcString1 & tempSpace1 & "*Strut modeled as non yielding strut." & vbNewLine
            End If
            ' A capacity of 0 in the command marks the strut as non-yielding.
            caps = 0.0
        End If
        slaveStr = ""
        If SP.IsSlave Then slaveStr = " slave"
        ' Field order: indent, "trus", element name, elevation, material, stiffness rounded to 6
        ' places, gap flag, prestress per spacing, capacity per spacing, a literal 0, and an
        ' optional " slave" marker. The line ends with a blank line.
        PAR_GEN_TRUS = tempSpace1 & "trus " & ename & " " & SP.Z & " " & mat & " " & Math.Round(stiff, 6) & " " & capgap & " " & tempcap & " " & caps & " 0" & slaveStr & vbNewLine & vbNewLine
    End Function
    '--------------------------------------------------------------------------------------------
    Public Function PAR_GEN_TRUS_HYD(ByRef ename As String, ByRef SP As Support, ByRef SB As HydraulicStrut, ByRef mat As String, ByVal UseGap As Boolean,
                  ByVal MyN As Integer, ByVal MyU As Integer, ByRef MyI As ProjectInformation, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByRef OptConsiderOutOfPlaneB As Boolean, ByRef P3 As Project3D_Deep) As String
        'NUEVAS INSTRUCTION llama cuando wall tiene supports con espaciado
        'Material had the form  MAT De E 210000000 Reinf1 In 0.0 0.60
        Dim stiff As Double, capgap As String, slaveStr As String
        ' Hydraulic-strut variant of PAR_GEN_TRUS. It differs in the area it uses and in reading
        ' the elastic and double-member flags from MainStrutSection. Prestress, gap, out-of-plane,
        ' adjustment and capacity handling match the plain strut version.
        stiff = 0.0 : capgap = ""
        PAR_GEN_TRUS_HYD = ""
        Dim AdimeFactor1 As Double = 144  'Divide by FACTOR
        If MyU = 2 Then
            AdimeFactor1 = 100 ^ 2
        End If
        If MyU > 2 Then
            AdimeFactor1 = 1.0 / (MyI.ConvDX ^ 2)
        End If
        'Replace A by Le.A, Le = E(Strut)/E(Steel) 
        Dim A1 As Double = SB.ReturnEquivalenArea(SP.Lfree, P3.Steel(0).E)

        ' Stiffness uses the equivalent area A1, which depends on SP.Lfree and the modulus of the
        ' project's first steel entry. The double-member flag only changes the wording of the
        ' commentary below, not this value.
        stiff = A1 / AdimeFactor1 / SP.S
        Dim caps, tempcap, prest As Double
        If SP.IsPrestressed(MyN) Then
            prest = SP.Prestress(MyN)
            tempcap = SP.Prestress(MyN) / SP.S
        End If
        If SP.IsPrestressed(MyN) = False Then
            tempcap = 0.0
        End If
        If UseGap Then
            capgap = "gap"
        Else
            capgap = "no"
        End If

        ' As in the plain strut case, only an elastic main section keeps the "gap" flag.
        If SB.MainStrutSection.ModelAsElastic = False Then
            capgap = "no"
        End If
        'Check if cos(z) is for the angle of the plane or by default 90.0
        Dim CBetaTxt, BetaTxt As String : CBetaTxt = "" : BetaTxt = ""
        Dim cBeta As Double = 1
        ' Out-of-plane scaling applies to stiffness and prestress here. Capacity is scaled
        ' separately when it is computed below.
        If OptConsiderOutOfPlaneB Then
            cBeta = Math.Cos(SP.AnglePlane * Math.PI / 180.0)
            stiff = stiff * cBeta
            CBetaTxt = " cos(" & GREEK_BETA & "= " & Math.Round(SP.AnglePlane, 2) & ") "
            BetaTxt = " cos(" & GREEK_BETA & ") "
            tempcap = tempcap * cBeta
        End If
        Dim AdjFactor As Double = SP.StiffAdjustPercent / 100
        If SP.AdjustStiffness = False Then
            AdjFactor = 1
        End If
        stiff = stiff * AdjFactor
        If Not OptionIgnoreParatieCommentsB Then
            CalcString1 = tempSpace1 & "*Support at Elevation " & SP.Z & " " & MyI.UnitL & " is a hydraulic steel strut, section " & SB.Name & vbNewLine
            If SB.MainStrutSection.IsDoubleMember = False Then
                CalcString1 = CalcString1 & tempSpace1 & "*Convert Strut to Truss: Thickness/UnitLength = (Area/ConvA) /  Spacing =>" & vbNewLine
                CalcString1 = CalcString1 & tempSpace1 & "*Stiffness " & BetaTxt & "a/L= " & Math.Round(AdjFactor, 3) & " x (" & CBetaTxt & Math.Round(A1, 4) & MyI.UnitA & "/" & AdimeFactor1 & MyI.UnitA & " /" & MyI.UnitL & "2) /" & SP.S & " " & MyI.UnitL & " = " & stiff & MyI.UnitL & vbNewLine
            Else
                CalcString1 = CalcString1 & tempSpace1 & "*Convert Strut to Truss: Thickness/UnitLength = (2 x Area/ConvA) /  Spacing =>" & vbNewLine
                CalcString1 = CalcString1 & tempSpace1 & "*Stiffness " & BetaTxt & "2a/L= (" & CBetaTxt & Math.Round(A1, 4) & MyI.UnitA & "/" & AdimeFactor1 & MyI.UnitA & " /" & MyI.UnitL & "2) /" & SP.S & " " & MyI.UnitL & " = " & stiff & MyI.UnitL & vbNewLine
            End If
            '***************************************************************
            CalcString1 = CalcString1 & tempSpace1 & "*Strut Prestress/Spacing = " & Math.Round(prest, 3) & " " & MyI.UnitF & "/ " & Math.Round(SP.S, 3) & " " & MyI.UnitL & " = " & tempcap & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
        End If

        If SB.MainStrutSection.ModelAsElastic = False Then
            Dim i As Integer
            ' Same first-active-stage rule as the plain strut: capacity is negated, rounded to 4
            ' places, then multiplied by cBeta.
            For i = 0 To SP.IsActive.GetUpperBound(0)
                If SP.IsActive(i) Then
                    caps = Math.Round(-SP.Pult(i) / SP.S, 4) * cBeta
                    Exit For
                End If
            Next
            If Not OptionIgnoreParatieCommentsB Then
                CalcString1 = CalcString1 & tempSpace1 & "*Strut Capacity/Spacing - (for compression)= " & CBetaTxt & Math.Round(-SP.Pult(i), 3) & " " & MyI.UnitF & "/ " & Math.Round(SP.S, 3) & " " & MyI.UnitL & " = " & caps & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
            End If
        Else
            If Not OptionIgnoreParatieCommentsB Then
                CalcString1 = CalcString1 & tempSpace1 & "*Strut modeled as non yielding strut." & vbNewLine
            End If
            caps = 0.0
        End If
        slaveStr = ""
        If SP.IsSlave Then slaveStr = " slave"
        ' Output layout is identical to PAR_GEN_TRUS, so both produce the same "trus" command
        ' format.
        PAR_GEN_TRUS_HYD = tempSpace1 & "trus " & ename & " " & SP.Z & " " & mat & " " & Math.Round(stiff, 6) & " " & capgap & " " & tempcap & " " & caps & " 0" & slaveStr & vbNewLine & vbNewLine
    End Function
    '------------------------------------------------------------------------
    Public Function PAR_GEN_TRUS_FromTieback(ByRef ename As String, ByRef SP As Support, ByRef TB As Tieback, ByRef mat As String, ByVal UseGap As Boolean,
                   ByVal MyN As Integer, ByVal MyU As Integer, ByRef MyI As ProjectInformation, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByRef OptConsiderOutOfPlaneB As Boolean) As String
        'NUEVAS INSTRUCTION llama cuando wall tiene supports con espaciado
        'Material had the form  MAT De E 210000000 Reinf1 In 0.0 0.60
        'THIS CONVERTS TIEBACK TO TRUSS ELEMENT FOR COMPATIBLE WITH SECANT ONLY INCREMENTAL APPROACH

        Dim stiff As Double
        ' Tieback-as-truss variant, used when a tieback connects two walls. Unlike the strut
        ' versions, it writes its commentary regardless of OptionIgnoreParatieCommentsB. Its
        ' capacity comes from stage MyN and is positive.
        Dim AdimeFactor1 As Double
        Dim capgap As String : capgap = ""
        stiff = 0.0
        PAR_GEN_TRUS_FromTieback = ""
        AdimeFactor1 = 144  'Divide by FACTOR
        If MyU = 2 Then
            AdimeFactor1 = 100 ^ 2
        End If
        If MyU > 2 Then
            AdimeFactor1 = 1.0 / (MyI.ConvDX ^ 2)

        End If
        ' Uses the tieback free-length area TB.Afree. As with the struts, there is no length term,
        ' only division by the area factor and spacing.
        stiff = TB.Afree / AdimeFactor1 / SP.S

        Dim caps, tempcap, prest As Double
        If SP.IsPrestressed(MyN) Then
            prest = SP.Prestress(MyN)
            tempcap = SP.Prestress(MyN) / SP.S
        End If
        If SP.IsPrestressed(MyN) = False Then
            tempcap = 0.0
        End If
        ' No elastic check exists for tiebacks, so the gap flag depends only on UseGap.
        If UseGap Then
            capgap = "gap"
        Else
            capgap = "no"
        End If
        ' Capacity is Pult for stage MyN over spacing, kept positive and rounded before any cosine
        ' scaling. Example: Pult = 300, S = 2 gives 150.
        caps = Math.Round(SP.Pult(MyN) / SP.S, 4)

        'Check if cos(z) is for the angle of the plane or by default 90.0
        Dim CosBetaTxt, BetaTxt As String : CosBetaTxt = "" : BetaTxt = ""
        Dim cosBeta As Double = 1
        ' In this variant the cosine also scales the capacity, so all three of stiffness,
        ' prestress and capacity are reduced together.
        If OptConsiderOutOfPlaneB Then
            cosBeta = Math.Cos(SP.AnglePlane * Math.PI / 180)
            stiff = stiff * cosBeta
            CosBetaTxt = " cos(" & GREEK_BETA & "= " & Math.Round(SP.AnglePlane, 2) & ") "
            BetaTxt = " cos(" & GREEK_BETA & ") "
            tempcap = tempcap * cosBeta
            caps = caps * cosBeta
        End If
        Dim AdjFactor As Double = SP.StiffAdjustPercent / 100
        If SP.AdjustStiffness = False Then
            AdjFactor = 1
        End If
        stiff = stiff * AdjFactor
        ' CalcString1 is replaced unconditionally at this point, so the caller always receives a
        ' fresh derivation.
        CalcString1 = tempSpace1 & "* Tieback at elevation " & SP.Z & ", section " & TB.Name & " connects two walls and is modeled as a trus element" & vbNewLine
        CalcString1 = CalcString1 & tempSpace1 & "*Convert Tieback to Truss: Thickness/UnitLength = User adjustment x (Area/ConvA) /  Spacing =>" & vbNewLine
        CalcString1 = CalcString1 & tempSpace1 & "*Stiffness " & BetaTxt & "a/L= " & Math.Round(AdjFactor, 3) & " x (" & CosBetaTxt & Math.Round(TB.Afree, 4) & MyI.UnitA & "/" & AdimeFactor1 & MyI.UnitA & " /" & MyI.UnitL & "2) /" & SP.S & " " & MyI.UnitL & " = " & stiff & MyI.UnitL & vbNewLine
        CalcString1 = CalcString1 & tempSpace1 & "*Tieback " & BetaTxt & "Prestress/Spacing = " & CosBetaTxt & Math.Round(prest, 3) & " " & MyI.UnitF & "/ " & Math.Round(SP.S, 3) & " " & MyI.UnitL & " = " & tempcap & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
        ' A wire tieback is treated as non-yielding. Its capacity is zeroed only after the
        ' capacity figure has already been used in the comparison text branch.
        If Not TB.UseWire Then
            CalcString1 = CalcString1 & tempSpace1 & "*Structural " & BetaTxt & "Capacity/Spacing = " & CosBetaTxt & Math.Round(SP.Pult(MyN), 3) & " " & MyI.UnitF & "/ " & Math.Round(SP.S, 3) & " " & MyI.UnitL & " = " & caps & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
        Else
            CalcString1 = CalcString1 & tempSpace1 & "*Tieback is modeled as non-yielding" & vbNewLine
            caps = 0.0
        End If
        Dim slaveStr As String : slaveStr = ""
        If SP.IsSlave Then slaveStr = " slave"
        ' Same field layout as the strut "trus" lines, but without the tempSpace1 indent and with
        ' a single trailing newline.
        PAR_GEN_TRUS_FromTieback = "trus " & ename & " " & SP.Z & " " & mat & " " & Math.Round(stiff, 6) & " " & capgap & " " & tempcap & " " & caps & " 0" & slaveStr & vbNewLine
    End Function
    ''' <summary>
    ''' Builds an "ELPL" spring for a tieback on wall wname. Capacity is the smaller of geotechnical
    ''' and structural capacity, tension capacity is fixed at 0, and stiffness includes a length
    ''' term unless the CN method is chosen. There is no out-of-plane scaling; the angle is passed
    ''' through as SP.Angle.
    ''' </summary>
    Public Function PAR_GEN_ELPL_FromTieback(ename As String, wname As String, ByRef SP As Support, ByRef TB As Tieback, ByRef mat As String,
                  ByVal MyN As Integer, ByVal MyU As Integer, ByRef MyI As ProjectInformation, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByVal OptUseCNmethod As Boolean, ByRef P3 As Project3D_Deep) As String
        Dim stiff As Double, caps, captens, AdimeFactor1 As Double

        Dim prest, tempcap As Double
        PAR_GEN_ELPL_FromTieback = ""
        AdimeFactor1 = 144  'Divide by FACTOR
        captens = 0.0
        ' Example: PultGEO = 400, PultSTR = 350, S = 2 gives min = 350, so caps = 175.
        caps = System.Math.Min(SP.PultGEO(MyN), SP.PultSTR(MyN)) / SP.S
        tempcap = SP.Prestress(MyN) / SP.S
        prest = SP.Prestress(MyN)

        ' Prestress is read first and only cleared afterwards, so SP.Prestress(MyN) is accessed
        ' even for stages that are not prestressed.
        If SP.IsPrestressed(MyN) = False Then
            prest = 0.0
            tempcap = 0.0
        End If

        If MyU = 2 Then
            AdimeFactor1 = 100 ^ 2
        End If
        If MyU > 2 Then
            AdimeFactor1 = 1.0 / (MyI.ConvDX ^ 2)

        End If
        'Use Tieback Stiffness for Lfix for compatibility purposes
        If OptUseCNmethod Then
            ' TiebackStiffnessCNmethod supplies the stiffness, which still has to be put on a
            ' per-spacing basis like the other branch.
            stiff = TiebackStiffnessCNmethod(TB, MyI, SP, True, P3)
            stiff *= 1 / SP.S  ' THIS MUST BE DIVIDED BY SP.S
        Else
            stiff = TB.Afree / AdimeFactor1
            stiff *= 1 / SP.S  ' THIS MUST BE DIVIDED BY SP.S
            ' The effective length counts Rfix percent of the fixed length. Example: Afree = 1.5,
            ' factor 144, S = 2, Lfree = 30, Rfix = 50, Lfix = 20 gives 1.5/144/2/(30+10) ≈
            ' 0.000130.
            stiff *= 1 / (SP.Lfree + SP.Rfix * SP.Lfix / 100.0)
        End If

        Dim AdjFactor As Double = SP.StiffAdjustPercent / 100
        If SP.AdjustStiffness = False Then
            AdjFactor = 1
        End If
        stiff = stiff * AdjFactor
        CalcString1 = tempSpace1 & "*Tieback support at elevation " & SP.Z & " for wall " & wname & " modeled as elastoplastic spring" & vbNewLine
        CalcString1 = CalcString1 & tempSpace1 & "*Convert Tieback to Elastoplastic Spring: Stiffness a/L= Stiffness adjustment x (Area/ConvA) /  [Spacing x (Free Length + Fixed Length x Stiffness Length Ratio / 100] =>" & vbNewLine
        CalcString1 = CalcString1 & tempSpace1 & "*Stiffness a/L= (" & Math.Round(AdjFactor, 3) & " x " & Math.Round(TB.Afree, 4) & MyI.UnitA & "/" & AdimeFactor1 & MyI.UnitA & " /" & MyI.UnitL & "2) /[" & SP.S & " " & MyI.UnitL & " x (" & SP.Lfree & " " & MyI.UnitL & " + " & SP.Rfix & " x " & SP.Lfix & " " & MyI.UnitL & "/100] = " & stiff & vbNewLine
        CalcString1 = CalcString1 & tempSpace1 & "*Ultimate Capacity =  min(Geotech Capacity, Structural Capacity) / Spacing = min(" & Math.Round(SP.PultGEO(MyN), 3) & "," & Math.Round(SP.PultSTR(MyN), 3) & ")/ " & SP.S & " = " & Math.Round(caps, 3) & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
        CalcString1 = CalcString1 & tempSpace1 & "*Tieback Prestress/Spacing = " & Math.Round(prest, 3) & " " & MyI.UnitF & "/ " & Math.Round(SP.S, 3) & " " & MyI.UnitL & " = " & tempcap & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
        Dim slaveStr As String = ""
        If SP.IsSlave Then slaveStr = " slave"
        ' Field order: "ELPL", element, wall, elevation, material, unrounded stiffness, prestress,
        ' tension capacity, compression capacity (each rounded to 3 places), SP.Angle, and an
        ' optional " slave" marker.
        PAR_GEN_ELPL_FromTieback = "ELPL " & ename & " " & wname & " " & SP.Z & " " & mat & " " & stiff & " " & Math.Round(tempcap, 3) & " " & Math.Round(captens, 3) & " " & Math.Round(caps, 3) & " " & SP.Angle & slaveStr & vbNewLine & vbNewLine
    End Function
    ''' <summary>
    ''' Builds an elastoplastic spring for a strut, as "ELPL" or, when OptGenWire is set, as "WIRE"
    ''' with a different field order. Capacities follow a sign rule: compression is negative and
    ''' tension is positive. Elastic struts get very large limits instead of real capacities.
    ''' </summary>
    Public Function PAR_GEN_ELPL_FromStrut(ename As String, wname As String, ByRef SP As Support, ByRef SB As Strut, ByRef mat As String,
                   ByVal MyN As Integer, ByRef MyAngle As Double, ByVal MyU As Integer, ByRef MyI As ProjectInformation, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByRef OptGenWire As Boolean) As String
        'CAPACITIES MUST BE DIVIDED BY SP.S, ORIGINAL INPUT ON ELPL DATA IS IN FORCE/SPACING
        'NUEVAS INSTRUCTION llama cuando wall tiene supports con espaciado
        Dim stiff As Double, cap, captens, AdimeFactor1 As Double

        Dim prest, tempcap As Double
        PAR_GEN_ELPL_FromStrut = ""
        AdimeFactor1 = 144  'Divide by FACTOR
        ' Compression capacity is negated and rounded to 5 places. Example: Pult = 500, S = 2
        ' gives -250.
        cap = System.Math.Round(-SP.Pult(MyN) / SP.S, 5)
        captens = 0.0
        tempcap = System.Math.Round(SP.Prestress(MyN) / SP.S, 4)
        prest = SP.Prestress(MyN)
        If SP.IsPrestressed(MyN) = False Then
            tempcap = 0.0
            prest = 0.0
        End If
        If MyU = 2 Then
            AdimeFactor1 = 100 ^ 2
        End If
        If MyU > 2 Then
            'Mesh element lengths use ConvX and Areas units of ConvDX
            AdimeFactor1 = 1.0 / (MyI.ConvDX ^ 2)
        End If
        Dim AdjFactor As Double = SP.StiffAdjustPercent / 100
        If SP.AdjustStiffness = False Then
            AdjFactor = 1
        End If

        ' Example: AdjFactor 1, A = 20, factor 144, S = 2, Lfree = 10 gives 20/144/2/10 ≈ 0.00694.
        stiff = AdjFactor * SB.BM.A / AdimeFactor1
        stiff *= 1 / SP.S  ' THIS MUST BE DIVIDED BY SP.S
        stiff *= 1 / SP.Lfree
        stiff = Math.Round(stiff, 10)
        ' For double member struct
        CalcString1 = tempSpace1 & "*Strut support at elevation " & SP.Z & " for wall " & wname & " modeled as elastoplastic spring" & vbNewLine
        If SB.IsDoubleMember = False Then
            CalcString1 = CalcString1 & tempSpace1 & "*Convert Strut to Elastoplastic Spring: Stiffness a/L= Effective length factor x (Area/ConvA) /  [Spacing x Free Length ] =>" & vbNewLine
            CalcString1 = CalcString1 & tempSpace1 & "*Stiffness a/L= " & AdjFactor & "x (" & Math.Round(SB.BM.A, 4) & MyI.UnitA & "/" & AdimeFactor1 & MyI.UnitA & " /" & MyI.UnitL & "2) /[" & SP.S & " " & MyI.UnitL & " x " & SP.Lfree & " " & MyI.UnitL & "] = " & stiff & vbNewLine
        Else
            ' Doubling happens after the 10-place rounding, so the double-member value is twice
            ' the rounded single value.
            stiff = stiff * 2
            CalcString1 = CalcString1 & tempSpace1 & "*Convert Strut to Elastoplastic Spring double member: Stiffness a/L= Effective length factor x (2 x Area/ConvA) /  [Spacing x Free Length ] =>" & vbNewLine
            CalcString1 = CalcString1 & tempSpace1 & "*Stiffness a/L= " & AdjFactor & "x (2 x " & Math.Round(SB.BM.A, 4) & MyI.UnitA & "/" & AdimeFactor1 & MyI.UnitA & " /" & MyI.UnitL & "2) /[" & SP.S & " " & MyI.UnitL & " x " & SP.Lfree & " " & MyI.UnitL & "] = " & stiff & vbNewLine
        End If
        CalcString1 = CalcString1 & tempSpace1 & "*Ultimate Capacity =   Ultimate Capacity / Spacing = " & Math.Round(SP.Pult(MyN), 3) & "/ " & SP.S & " = " & Math.Round(cap, 3) & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
        CalcString1 = CalcString1 & tempSpace1 & "*Strut Prestress/Spacing = " & Math.Round(prest, 3) & " " & MyI.UnitF & "/ " & Math.Round(SP.S, 3) & " " & MyI.UnitL & " = " & tempcap & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine

        ' With tension allowed, the tension limit mirrors the compression limit: cap = -250 gives
        ' captens = 250.
        If SP.AllowTension Then
            CalcString1 = CalcString1 & tempSpace1 & "* Strut tension permitted by user: equal and negative to compression capacity: " & vbNewLine
            captens = -cap
        End If
        ' The elastic override runs after the tension step. It replaces both limits with ±1.0E+07,
        ' but the tension limit becomes large only when tension is allowed; otherwise it stays 0.
        If SB.ModelAsElastic Then
            CalcString1 = CalcString1 & tempSpace1 & "* Strut modeled as elastic, set very high capacity limits: " & vbNewLine
            If SP.AllowTension Then captens = 1.0E+07
            cap = -1.0E+07
        End If
        Dim slaveStr As String = ""
        If SP.IsSlave Then slaveStr = " slave"
        ' WIRE writes the angle before the two capacities, whereas ELPL writes it after them. Both
        ' use the caller's MyAngle rather than SP.Angle.
        If OptGenWire Then
            PAR_GEN_ELPL_FromStrut = tempSpace1 & "WIRE " & ename & " " & wname & " " & SP.Z & " " & mat & " " & stiff & " " & tempcap & " " & MyAngle & " " & cap & " " & captens & slaveStr & vbNewLine & vbNewLine
        Else
            PAR_GEN_ELPL_FromStrut = tempSpace1 & "ELPL " & ename & " " & wname & " " & SP.Z & " " & mat & " " & stiff & " " & tempcap & " " & cap & " " & captens & " " & MyAngle & slaveStr & vbNewLine & vbNewLine
        End If
    End Function

End Module
End Namespace
