' Turns one wall support's properties into a single text record for a soil–structure solver: an
' elastoplastic spring (ELPL), a wire (WIRE) or a linear elastic spring (CELA). Each function
' reduces the support to per-unit-width values by dividing by the spacing SP.S. It also converts
' areas with the unit factor KUNIT, picked from MyI's unit system, and takes material data from
' the catalogs held by P3. Most functions also write "*"-prefixed explanation lines into a report
' string passed ByRef. Callers must fill SP (stage arrays, index into P3's catalogs, lengths)
' before calling, because nothing here checks those arrays or indices.
Imports GeometryLibNet
Imports MathNet.Numerics.LinearAlgebra.Double
Imports Newtonsoft.Json.Bson
Imports ZedGraph
Imports System.Windows.Forms.AxHost
Imports DeepEx
Imports DeepEx.FEsolverModule
Imports System.Net.Security


Namespace DEEPEX2014
Partial Module MOD_PARATIE
    '18.  Defaults for ELPL parameters

    Public Function PAR_GEN_ELPL_FromSoilReinforcement(ename As String, wname As String, ByRef SP As Support, ByRef mat As String, ByVal MyN As Integer, ByRef MyI As ProjectInformation, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByVal OptUseCNmethod As Boolean, ByRef P3 As Project3D_Deep, ByRef Estandard As Double) As String
        ' Builds an ELPL record for a steel strip, geogrid or geotextile. The returned line holds
        ' stiffness, prestress, a Vmax that stays 0, the capacity and the angle; the working goes
        ' into CalcString1.
        PAR_GEN_ELPL_FromSoilReinforcement = ""
        '    NAME    WNAME  Z          MAT            KLIN         PULT         PRE          PEND SUBSUPP
        '    ELPL    W2       20.4         M.winkler           0               75              10.5          0

        Dim Kun As Double, Vmax As Double, KUNIT As Double, Prestress As Double, Pre2 As Double
        ' KUNIT turns the net area into the area unit used for stiffness: 144 by default, 10000
        ' for unit system 2, and 1/ConvDX^2 above that.
        KUNIT = 144
        Vmax = 0

        Dim CapGeo As Double, CapStr As Double

        ' The capacity is the smaller of the geotechnical and structural capacities at stage MyN,
        ' per unit spacing; e.g. PultGEO=100, PultSTR=80, S=2 gives 40.
        CapGeo = Math.Min(SP.PultGEO(MyN), SP.PultSTR(MyN))
        CapGeo = CapGeo / SP.S

        ' Prestress is kept both per unit spacing (written to the record) and unscaled in Pre2
        ' (shown only in the report).
        Prestress = SP.Prestress(MyN) / SP.S
        Pre2 = SP.Prestress(MyN)

        If SP.IsPrestressed(MyN) = False Then
            Pre2 = 0
            Prestress = 0
        End If

        CalcString1 = tempSpace1 & "*Georeinforcement support at elevation " & SP.Z & " for wall " & wname & " modeled as elastoplastic spring" & vbNewLine


        If MyI.UnitSystem = 2 Then KUNIT = 10000.0#
        If MyI.UnitSystem > 2 Then KUNIT = 1 / (MyI.ConvDX ^ 2)


        Dim areaK As Double, Ek As Double


        Dim slavestring As String = ""
        If SP.IsSlave = True Then slavestring = " slave"

        ' Type 8 scales the strip's net area by E/Estandard so all materials share one reference
        ' modulus. Types 9 and 10 turn the sheet stiffness J over the loaded width into an
        ' equivalent area. Any other type leaves areaK at its default 0, so the stiffness becomes
        ' 0.
        Select Case SP.Type
            Case 8
                areaK = P3.SteelStrips(SP.Index).GetArea() * P3.SteelStrips(SP.Index).E / (Estandard * KUNIT)
                CalcString1 &= tempSpace1 & "* Equivalent area to standardized material, A.eq= Anet * E/Estandard =" & Math.Round(areaK, MyI.RoundA)
                Ek = P3.SteelStrips(SP.Index).E
            Case 9
                ' The loaded width is capped at the spacing, and a zero width falls back to the
                ' full spacing.
                Dim myw = Math.Min(SP.MyWidth, SP.S) : If myw = 0 Then myw = SP.S
                Dim EA = P3.GeoGrids(SP.Index).J * myw
                areaK = EA / (MyI.ConvFY * Estandard)
                CalcString1 &= tempSpace1 & "* Equivalent geogrid area A.eq= Jgrid.stiffness * width/Estandard =" & Math.Round(areaK, MyI.RoundA)
                Ek = Estandard

            Case 10 'geotextile
                Dim myw = Math.Min(SP.MyWidth, SP.S) : If myw = 0 Then myw = SP.S
                Dim EA = P3.Geotextiles(SP.Index).J * myw
                areaK = EA / (MyI.ConvFY * Estandard)
                CalcString1 &= tempSpace1 & "* Equivalent geotextile area A.eq= Jgrid.stiffness * width/Estandard =" & Math.Round(areaK, MyI.RoundA)
                Ek = Estandard

        End Select

        ' Axial stiffness per unit spacing is A/(S·Leff), where Leff = Lfree + Rfix·Lfix/100
        ' counts only Rfix percent of the fixed length; e.g. areaK=2, S=2, Lfree=10, Rfix=50,
        ' Lfix=20 gives Leff=20 and Kun=0.05.
        Kun = areaK / SP.S

        Kun *= 1 / (SP.Lfree + SP.Rfix * SP.Lfix / 100)

        'introduce adjustment factor to the method and apply this on the final estimate of kuN
        Dim aFact = SP.StiffAdjustPercent / 100.0#
        ' StiffAdjustPercent is a percentage, so 80 scales Kun by 0.8; with adjustment off the
        ' factor is 1.
        If SP.AdjustStiffness = False Then aFact = 1.0#

        Kun *= aFact

        CalcString1 &= tempSpace1 & "*Convert to Elastoplastic Spring: Stiffness a/L= Stiffness adjustment x (Area/ConvA) E/  [Estandard Spacing x (Free Length + Fixed Length x Stiffness Length Ratio / 100] =>" & vbNewLine
        CalcString1 &= tempSpace1 & "*Stiffness a/L= (" & Math.Round(aFact, 3) & " x " & Math.Round(areaK, 4) & MyI.UnitA & " x " & Math.Round(Ek, MyI.RoundF) & MyI.UnitFy & "/" & KUNIT & MyI.UnitA & " /" & MyI.UnitL & "2) /[" & Math.Round(Estandard, MyI.RoundF) & MyI.UnitFy & " " & SP.S & " " & MyI.UnitL & " x (" & SP.Lfree & " " & MyI.UnitL & " + " & SP.Rfix & " x " & SP.Lfix & " " & MyI.UnitL & "/100] = " & Kun & vbNewLine
        CalcString1 &= tempSpace1 & "*Ultimate Capacity =  min(Geotech Capacity, Structural Capacity) / Spacing = min(" & Math.Round(SP.PultGEO(MyN), 3) & "," & Math.Round(SP.PultSTR(MyN), 3) & ")/ " & SP.S & " = " & Math.Round(CapGeo, 3) & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
        CalcString1 &= tempSpace1 & "*Prestress/Spacing = " & Math.Round(Pre2, 3) & " " & MyI.UnitF & "/ " & Math.Round(SP.S, 3) & " " & MyI.UnitL & " = " & Prestress & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine


        ' Field order is name, wall, elevation, material, stiffness, prestress, Vmax, capacity,
        ' angle, then the optional "slave" flag, with two line breaks after the record.
        PAR_GEN_ELPL_FromSoilReinforcement = "ELPL " & ename & " " & wname & " " & SP.Z & " " & mat & " " & Kun & " " & Math.Round(Prestress, 3) & " " & Math.Round(Vmax, 3) & " " & Math.Round(CapGeo, 3) & " " & SP.Angle & slavestring & vbNewLine & vbNewLine

    End Function
    '15. Defaults for wire parameters
    Public Function PAR_GEN_WIRE_FromSoilReinforcement(ename As String, wname As String, ByRef SP As Support, ByRef mat As String, ByVal MyN As Integer, ByVal myAngle As Double, ByRef MyI As ProjectInformation, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByRef DS As DesignSection, ByRef OptConsiderOutOfPlaneB As Boolean, ByRef OptUseCNmethod As Boolean, ByRef P3 As Project3D_Deep, ByRef Estandard As Double) As String
        ' Builds a WIRE record for the same three reinforcement types. Stiffness, prestress and
        ' Vmax may be reduced for an out-of-plane angle, and Vmax stays 0 here, so the wire has no
        ' yield limit.
        PAR_GEN_WIRE_FromSoilReinforcement = ""
        'WIRE name generateWire wname z mat  stiffness prestress angle Vmax

        Dim Kun As Double, Vmax As Double, KUNIT As Double, Prestress As Double

        KUNIT = 144
        Vmax = 0

        Dim CapGeo As Double, CapStr As Double

        ' Prestress per unit spacing is rounded to 4 decimals before it is zeroed or scaled.
        Prestress = Math.Round(SP.Prestress(MyN) / SP.S, 4)

        If MyI.UnitSystem = 2 Then KUNIT = 10000.0#
        If MyI.UnitSystem >= 2 Then KUNIT = 1 / (MyI.ConvDX ^ 2)

        If SP.IsPrestressed(MyN) = False Then
            Prestress = 0
        End If

        CalcString1 = tempSpace1 & "*Georeinforcement support at elevation " & SP.Z & " for wall " & wname & " modeled as elastoplastic spring" & vbNewLine

        If MyI.UnitSystem = 2 Then KUNIT = 10000.0#
        If MyI.UnitSystem > 2 Then KUNIT = 1 / (MyI.ConvDX ^ 2)

        Dim ii As Integer, Ak As Double, Ek As Double, Fyk As Double
        Dim slavestring As String = ""
        If SP.IsSlave = True Then slavestring = " slave"

        Dim Tstring As String, SType As String, myAngleString As String, myAngleString1 As String
        Select Case SP.Type
            Case 8
                Ek = P3.SteelStrips(SP.Index).E
                ' A strip with no modulus of its own borrows the modulus of the first steel entry
                ' in P3.Steel.
                If Ek = 0 Then Ek = P3.Steel(0).E
                Ak = P3.SteelStrips(SP.Index).GetArea() * Ek / (Estandard * KUNIT)
                CalcString1 &= tempSpace1 & "* Equivalent area to standardized material, A.eq= Anet * E/Estandard =" & Math.Round(Ak, MyI.RoundA)
                SType = "Steel strip/grid: " & P3.SteelStrips(SP.Index).Name
            Case 9
                Dim myw = Math.Min(SP.MyWidth, SP.S) : If myw = 0 Then myw = SP.S
                Dim EA = P3.GeoGrids(SP.Index).J * myw
                Ak = EA / (MyI.ConvFY * Estandard)
                CalcString1 &= tempSpace1 & "* Equivalent geogrid area A.eq= Jgrid.stiffness * width/Estandard =" & Math.Round(Ak, MyI.RoundA)
                Ek = Estandard
                SType = "Geogrid: " & P3.GeoGrids(SP.Index).Name

            Case 10 'geotextile
                Dim myw = Math.Min(SP.MyWidth, SP.S) : If myw = 0 Then myw = SP.S
                Dim EA = P3.Geotextiles(SP.Index).J * myw
                Ak = EA / (MyI.ConvFY * Estandard)
                CalcString1 &= tempSpace1 & "* Equivalent geotextile area A.eq= Jgrid.stiffness * width/Estandard =" & Math.Round(Ak, MyI.RoundA)
                Ek = Estandard
                SType = "Geotextile: " & P3.Geotextiles(SP.Index).Name

        End Select

        Kun = Ak / SP.S

        Kun *= 1 / (SP.Lfree + SP.Rfix * SP.Lfix / 100)
        ' Kun is rounded to 10 decimals before the out-of-plane and adjustment factors are
        ' applied, so those factors act on the rounded value.
        Kun = Math.Round(Kun, 10)
        Dim AnglePlaneFactor As Double = 1.0#
        Dim CalcStringAnglePlane As String
        Dim CalcStringAnglePlane1 As String  'just for stiffness
        If OptConsiderOutOfPlaneB = True Then
            ' The out-of-plane angle is in degrees; its cosine scales stiffness, prestress and
            ' Vmax alike, e.g. 30° gives about 0.866.
            AnglePlaneFactor = Math.Cos(SP.AnglePlane * Math.PI / 180)
            Kun *= AnglePlaneFactor
            CalcStringAnglePlane = " cos(" & Mod_Math.GREEK_BETA & "= " & Math.Round(SP.AnglePlane, 2) & ") "
            CalcStringAnglePlane1 = "cos(" & Mod_Math.GREEK_BETA & ") "

            Prestress *= AnglePlaneFactor
            Vmax *= AnglePlaneFactor
        End If

        'introduce adjustment factor to the method and apply this on the final estimate of kuN
        Dim aFact = SP.StiffAdjustPercent / 100.0#
        If SP.AdjustStiffness = False Then aFact = 1.0#
        Kun *= aFact


        If OptionIgnoreParatieCommentsB = False Then
            ' This assignment replaces all report text built so far, including the equivalent-area
            ' line from the Select block. Because Vmax is 0 at this point, the report always takes
            ' the "No yield limits" branch.
            CalcString1 = tempSpace1 & "*Soil reinforcement support at elevation " & SP.Z & " for wall " & wname & " modeled as a wire (with or without yielding limits), using  " & SType & vbNewLine
            CalcString1 &= tempSpace1 & "*Convert section to Wire: Stiffness " & CalcStringAnglePlane1 & "a/L= (Stiffness adjust x " & CalcStringAnglePlane & "Area/ConvA) /  [Spacing x (Free Length + Fixed Length x Stiffness Length Ratio / 100] =>" & vbNewLine
            CalcString1 &= tempSpace1 & "*Stiffness " & CalcStringAnglePlane1 & "a/L= (" & Math.Round(aFact, 3) & " x " & CalcStringAnglePlane & Math.Round(Ak, 4) & MyI.UnitA & "/" & KUNIT & MyI.UnitA & " /" & MyI.UnitL & "2) /[" & SP.S & " " & MyI.UnitL & " x (" & SP.Lfree & " " & MyI.UnitL & " + " & SP.Rfix & " x " & SP.Lfix & " " & MyI.UnitL & "/100] = " & Kun & vbNewLine

            If Vmax <> 0 Then
                CalcString1 &= tempSpace1 & "*Ultimate Capacity, Stage " & ii & "=  min(Geotech Capacity, Structural Capacity) / Spacing = min(" & Math.Round(SP.PultGEO(ii), 3) & "," & Math.Round(SP.PultSTR(ii), 3) & ")/ " & SP.S & " = " & Math.Round(Vmax, 3) & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
            Else
                CalcString1 &= tempSpace1 & "*No yield limits specified for wire support" & vbNewLine
            End If
        End If

        ' The record carries the tempSpace1 indent and puts a literal 0 between the angle and
        ' Vmax.
        PAR_GEN_WIRE_FromSoilReinforcement = tempSpace1 & "WIRE " & ename & " " & wname & " " & SP.Z & " " & mat & " " & Kun & " " & Prestress & " " & myAngle & " 0 " & Vmax & slavestring & vbNewLine & vbNewLine


    End Function
    Public Function PAR_GEN_CELA_fromSpring(ename As String, wname As String, ByRef SP As Support,
                                            ByRef MyI As ProjectInformation) As String
        ' Makes a CELA record from a user spring: translational stiffness kT and rotational
        ' stiffness kROT, each divided by the spacing.
        PAR_GEN_CELA_fromSpring = ""

        Dim Kun As Double, KrotN As Double
        Dim KUNIT As Double = 1.0#

        ' ConvDX rescales the translational stiffness per unit spacing; e.g. kT=100, S=2, ConvDX=1
        ' gives 50.
        KUNIT = SP.kT / (SP.S * MyI.ConvDX)
        KrotN = SP.kROT / SP.S


        'lateral spring => stiffness per unit length per unit spacing 
        'stiffness per spacing (units of stiffness) * cos(angle from horizontal) /spacing => units of stiffness
        'rotational K => units of stiffness per ft

        Dim AnglePlaneFactor As Double, AngleFactor As Double

        AnglePlaneFactor = Math.Cos(SP.AnglePlane * Math.PI / 180)
        AngleFactor = Math.Cos(SP.Angle * Math.PI / 180)

        ' A direction cosine is zeroed when its stiffness is zero. If both stiffnesses are zero,
        ' the cosine of the angle from horizontal is put back.
        If KrotN = 0 Then AnglePlaneFactor = 0
        If KUNIT = 0 Then AngleFactor = 0
        If KUNIT = 0 And KrotN = 0 Then AngleFactor = Math.Cos(SP.Angle * Math.PI / 180)
        Dim Kx = KUNIT 'translation spring portion to set the elastic spring/nonlinear stiffness relationship
        ' A zero AngleFactor also passes the second test, so Kx always ends as KUNIT·|cos(angle)|;
        ' e.g. 50 at 60° gives 25.
        If AngleFactor <> 0 Or Math.Round(Math.Abs(AngleFactor), 3) < 1 Then

            Kx = KUNIT * Math.Abs(AngleFactor)

        End If


        'CELA 1 pl3 17.09 1 0 0 0  => kN/m2 kN/rad/m (=kN/m)

        Dim CalcString4 As String = "*Elastic spring:  name  wall z ktranslation krotation  cos1(angle out of plane) cos2(angle from horizontal)" & vbNewLine
        CalcString4 &= "* Kt.hor = " & SP.kT & " |cos(angle)|" & MyI.UnitF & "/" & MyI.UnitD & "/spacing = " & SP.kT & "* " & Math.Round(Math.Abs(AngleFactor), 3) & "/" & SP.S & " " & MyI.UnitL & "= " & Math.Round(Kx, 5) & " " & MyI.UnitF & "/" & MyI.UnitL & "^2" & vbNewLine

        Dim slavestring As String = ""
        If SP.IsSlave = True Then slavestring = " slave"

        ' The explanation lines come before the CELA record in the same returned string; Kx, not
        ' KUNIT, is written as the translational stiffness.
        PAR_GEN_CELA_fromSpring = CalcString4 & "CELA " & ename & " " & wname & " " & SP.Z & " " & Kx & " " & KrotN & " " & AnglePlaneFactor & " " & AngleFactor & slavestring & vbNewLine


    End Function
    Public Function PAR_GEN_CELA_fromWaleSupport(ename As String, wname As String, ByRef SP As Support, ByRef MyI As ProjectInformation, ByRef WS As List(Of WaleSupport), ByRef WLS As List(Of WaleSection), ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As String
        ' Makes a CELA record for a wale support. The stiffness comes from the WaleSupport entry
        ' at SP.Index, using the wale sections in WLS.
        PAR_GEN_CELA_fromWaleSupport = ""


        Dim Kun As Double, KrotN As Double
        Dim KUNIT As Double = 1.0#
        Dim CalcString4 As String

        Dim iWale As Integer
        ' iWale becomes the first active stage. If no stage is active it keeps its default 0.
        Dim myn1 As Integer = SP.IsActive.GetUpperBound(0)
        For n1 As Integer = 0 To myn1
            If SP.IsActive(n1) = True Then
                iWale = n1
                Exit For
            End If
        Next n1

        'check radius valud and update if autocalc is selected
        If WS(SP.Index).Type = 1 Or WS(SP.Index).Type = 2 Then
            ' For wale types 1 and 2, automatic radius mode or a radius that is not positive
            ' triggers a new radius. That radius is written back into the shared WS list, so later
            ' callers see it.
            If WS(SP.Index).RadiusType = 0 Or WS(SP.Index).R <= 0 Then
                WS(SP.Index).R = WS(SP.Index).DetermineAutoEffectiveRadiusCircularWaler(DS, iWale, SP)
            End If
        End If

        ' The wale object returns the equivalent lateral stiffness and fills CalcString4 with its
        ' own working, which is then copied into the output.
        KUNIT = WS(SP.Index).ReturnEquivalentLateralSpringStiffness(MyI, WLS, P3.HydraulicWalers, CalcString4, P3)
        KrotN = 0.0

        Dim AnglePlaneFactor As Double, AngleFactor As Double

        AnglePlaneFactor = 0
        AngleFactor = Math.Cos(SP.Angle * Math.PI / 180)

        If KrotN = 0 Then AnglePlaneFactor = 0
        If KUNIT = 0 Then AngleFactor = 0
        ' KrotN is always 0 here, so AnglePlaneFactor ends at 0 and AngleFactor always ends as
        ' cos(SP.Angle). KUNIT is written unscaled by that cosine.
        If KUNIT = 0 And KrotN = 0 Then AngleFactor = Math.Cos(SP.Angle * Math.PI / 180)

        'CELA 1 pl3 17.09 1 0 0 0  => kN/m2 kN/rad/m (=kN/m)

        PAR_GEN_CELA_fromWaleSupport = "*Elastic spring for wale support:  name  wall z ktranslation krotation  cos1(angle out of plane) cos2(angle from horizontal)" & vbNewLine
        PAR_GEN_CELA_fromWaleSupport &= CalcString4
        PAR_GEN_CELA_fromWaleSupport &= "*  Kt= " & Math.Round(KUNIT, 5) & " " & MyI.UnitF & "/" & MyI.UnitL & "^2" & vbNewLine

        Dim slavestring As String = ""
        If SP.IsSlave = True Then slavestring = " slave"
        PAR_GEN_CELA_fromWaleSupport &= "CELA " & ename & " " & wname & " " & SP.Z & " " & KUNIT & " " & KrotN & " " & AnglePlaneFactor & " " & AngleFactor & slavestring & vbNewLine


    End Function
    Public Function PAR_GEN_WIRE_FromTieback(ename As String, wname As String, ByRef SP As Support, ByRef TB As Tieback, ByRef mat As String, ByVal MyN As Integer, ByVal myAngle As Double, ByVal MyU As Integer, ByRef MyI As ProjectInformation, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByRef DS As DesignSection, ByRef OptConsiderOutOfPlaneB As Boolean, ByRef OptUseCNmethod As Boolean, ByRef P3 As Project3D_Deep) As String
        ' Builds a WIRE record for a tieback, from the free tendon area or the CN-method
        ' stiffness. Vmax comes from the stage capacity unless the tieback is flagged UseWire, and
        ' a heel-block connection can replace the stiffness.
        PAR_GEN_WIRE_FromTieback = ""
        'WIRE name generateWire wname z mat  stiffness prestress angle Vmax

        Dim Kun As Double, Vmax As Double, KUNIT As Double, Prestress As Double
        'WIRE strut1 w2 10 m.strut 0.05 100 10 10 0   => (ftn, kft2, in, percent, kip/ft2 0), ,,, in kip, kft/ Deg, kip

        KUNIT = 144
        Vmax = 0

        ' As with reinforcement, prestress is per unit spacing, rounded to 4 decimals, and zero
        ' when stage MyN is not prestressed.
        Prestress = Math.Round(SP.Prestress(MyN) / SP.S, 4)

        If SP.IsPrestressed(MyN) = False Then
            Prestress = 0
        End If

        'KUNIT is in lb/in2 vs lb/ft2 for force per unit length per unit deep per spacing to force per unit length squared
        If MyU = 2 Then KUNIT = 10000.0#
        ' Here the unit test uses the MyU argument, and for MyU of 2 or more this line overrides
        ' the 10000 set just above, leaving 1/ConvDX^2.
        If MyU >= 2 Then KUNIT = 1 / (MyI.ConvDX ^ 2)

        Kun = TB.Afree / KUNIT
        Kun *= 1 / SP.S
        Kun *= 1 / (SP.Lfree + 0.5 * SP.Lfix)

        ' With the CN method the per-anchor stiffness from TiebackStiffnessCNmethod is divided by
        ' the spacing. The free-area estimate computed above is not kept in either branch.
        If OptUseCNmethod = True Then
            Kun = TiebackStiffnessCNmethod(TB, MyI, SP, True, P3)
            Kun *= 1 / SP.S
        Else
            Dim Ak As Double, Ek As Double, Fyk As Double
            Dim SType As String
            ' Stiffness = Afree/(S·Leff·KUNIT); e.g. Afree=1.5, S=8, Lfree=30, Rfix=50, Lfix=20
            ' gives Leff=40 and 1.5/(8·40·144) ≈ 3.26E-5.
            Ak = TB.Afree / (SP.S * (SP.Lfree + SP.Rfix * SP.Lfix / 100) * KUNIT)
            Kun = Ak
            Kun = Math.Round(Kun, 10)
            'set inital estimate of changes in stress as equivalent area and overall length of the tieback material (including bonded length or length of the load transfer member and the free length).
        End If

        Kun = Math.Round(Kun, 10)

        'Evaluate Vmax for the tieback => assumed constant for all wires . 
        Dim myVmax = 1.0E+11, istage As Integer, myStage As Integer
        ' Only tiebacks not flagged UseWire get a yield limit. The loop takes the capacity of the
        ' first active stage whose Pult is below the 1E+11 sentinel and then stops, so later
        ' stages are not compared.
        If TB.UseWire = False Then

            For istage = 0 To SP.IsActive.GetUpperBound(0)
                If SP.IsActive(istage) = True Then
                    If SP.Pult(istage) < myVmax Then
                        myVmax = Math.Min(myVmax, SP.Pult(istage))
                        myStage = istage
                        Exit For
                    End If
                End If
            Next

            ' If no active stage qualifies, Vmax stays 0 and myStage stays 0. The record then has
            ' no yield limit, and the report says so.
            If myVmax <> 1.0E+11 Then Vmax = Math.Round(myVmax / SP.S, 4)
        End If

        Dim AnglePlaneFactor As Double = 1.0#
        Dim CalcStringAnglePlane As String
        Dim CalcStringAnglePlane1 As String  'just for stiffness
        If OptConsiderOutOfPlaneB = True Then
            AnglePlaneFactor = Math.Cos(SP.AnglePlane * Math.PI / 180)
            Kun *= AnglePlaneFactor
            CalcStringAnglePlane = " cos(" & Mod_Math.GREEK_BETA & "= " & Math.Round(SP.AnglePlane, 2) & ") "
            CalcStringAnglePlane1 = "cos(" & Mod_Math.GREEK_BETA & ") "

            Prestress *= AnglePlaneFactor
            Vmax *= AnglePlaneFactor
        End If
        'introduce adjustment factor to the method and apply this on the final estimate of kuN
        Dim aFact = SP.StiffAdjustPercent / 100.0#
        If SP.AdjustStiffness = False Then aFact = 1.0#

        Kun *= aFact

        If OptionIgnoreParatieCommentsB = False Then
            CalcString1 = tempSpace1 & "*Tieback support at elevation " & SP.Z & " for wall " & wname & " modeled as a wire (with or without yielding limits), using section: " & TB.Name & vbNewLine
            CalcString1 &= tempSpace1 & "*Convert Tieback to Wire: Stiffness " & CalcStringAnglePlane1 & "a/L= (Stiffness adjust x " & CalcStringAnglePlane & "Area/ConvA) /  [Spacing x (Free Length + Fixed Length x Stiffness Length Ratio / 100] =>" & vbNewLine
            CalcString1 &= tempSpace1 & "*Stiffness " & CalcStringAnglePlane1 & "a/L= (" & Math.Round(aFact, 3) & " x " & CalcStringAnglePlane & Math.Round(TB.Afree, 4) & MyI.UnitA & "/" & KUNIT & MyI.UnitA & " /" & MyI.UnitL & "2) /[" & SP.S & " " & MyI.UnitL & " x (" & SP.Lfree & " " & MyI.UnitL & " + " & SP.Rfix & " x " & SP.Lfix & " " & MyI.UnitL & "/100] = " & Kun & vbNewLine
            If Vmax <> 0 Then
                CalcString1 &= tempSpace1 & "*Ultimate Capacity, Stage " & myStage & "=  min(Geotech Capacity, Structural Capacity) / Spacing = min(" & Math.Round(SP.PultGEO(myStage), 3) & "," & Math.Round(SP.PultSTR(myStage), 3) & ")/ " & SP.S & " = " & Math.Round(Vmax, 3) & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
            Else
                CalcString1 &= tempSpace1 & "*No yield limits specified for wire support" & vbNewLine
            End If
        End If

        Dim slavestring As String = ""
        If SP.IsSlave = True Then slavestring = " slave"

        ' A tieback tied to a heel block at one end gets its stiffness from
        ' RakersAdjustAbyL_ForHeelblocksTiebacks. That helper takes the adjusted Kun and may add
        ' to CalcString1. Prestress and Vmax are written the same way in both branches.
        If SP.IsConnectedToHeelBlock = True And SP.WallIndexEnd < 0 And SP.HeelBlockConnectionIndex >= 0 Then
            Dim myA As Double = 0.0#
            myA = RakersAdjustAbyL_ForHeelblocksTiebacks(SP, DS.HeelBlocks(SP.HeelBlockConnectionIndex), Kun, DS, CalcString1, tempSpace1, P3)
            PAR_GEN_WIRE_FromTieback = tempSpace1 & "WIRE " & ename & " " & wname & " " & SP.Z & " " & mat & " " & myA & " " & Prestress & " " & myAngle & " 0 " & Vmax & slavestring & vbNewLine & vbNewLine
        Else
            ' Without a heel-block connection the adjusted Kun goes straight into the record, in
            ' the same field order as the soil-reinforcement wire.
            PAR_GEN_WIRE_FromTieback = tempSpace1 & "WIRE " & ename & " " & wname & " " & SP.Z & " " & mat & " " & Kun & " " & Prestress & " " & myAngle & " 0 " & Vmax & slavestring & vbNewLine & vbNewLine
        End If
    End Function

End Module
End Namespace
