' Holds the size, material indices and tag of a square bearing plate and moves them in and out of
' XML child nodes and a delimited text stream. SetDefault fills a list with a grid of standard
' plates whose sizes follow the unit system, and ModifyUnits rescales the length fields. The
' design functions return a punching capacity of the concrete under the plate, by an ACI branch or
' by an EC7 branch that goes through table helpers for TRD, k and the reinforcement ratio, as well
' as the plate's bending capacity and the bending demand from a reaction. Each calculation writes
' its steps into the tempECHO text it receives. Shared lookups find a plate in a list by tag,
' ignoring case.
Imports System.Xml

Imports DeepExLinkCsharp.cl_HololensExporterDeep

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class BearingPlate
        Public Name As String
        Public IsConcrete As Boolean
        ''' <summary>
        ''' Plate thickness; it sets Sxx and is the third number in the default name.
        ''' </summary>
        Public t1 As Double
        ''' <summary>
        ''' Plate side. It is used for both plan dimensions, so punching areas and perimeters treat
        ''' the plate as square.
        ''' </summary>
        Public B As Double
        Public Btop As Double
        Public HasOpening As Boolean
        ''' <summary>
        ''' Opening width, subtracted from B in the section modulus and in the bending lever arm.
        ''' </summary>
        Public Dopen As Double
        ''' <summary>
        ''' Index into the Steel() array that BendingStrengthPlate receives.
        ''' </summary>
        Public SteelMatIndex As Integer
        Public ConcMatIndex As Integer
        ''' <summary>
        ''' Cached by BendingStrengthPlate and read back in its echo text, so it is only valid after
        ''' that call.
        ''' </summary>
        Public Sxx As Double
        Public TAG As String
        Public ShapeType As Integer

        ''' <summary>
        ''' Each child node is matched by LocalName and any other name is ignored. A field whose
        ''' node is absent keeps its current value. InnerText goes through VB's implicit string
        ''' conversion, so text that is not a number or boolean throws InvalidCastException.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each ss As XmlNode In wn
                Select Case ss.LocalName
                    Case "Name"
                        Name = ss.InnerText
                    Case "IsConcrete"
                        IsConcrete = ss.InnerText
                    Case "t1"
                        t1 = ss.InnerText
                    Case "B"
                        B = ss.InnerText
                    Case "Btop"
                        Btop = ss.InnerText
                    Case "HasOpening"
                        HasOpening = ss.InnerText
                    Case "Dopen"
                        Dopen = ss.InnerText
                    Case "SteelMatIndex"
                        SteelMatIndex = ss.InnerText
                    Case "ConcMatIndex"
                        ConcMatIndex = ss.InnerText
                    Case "Sxx"
                        Sxx = ss.InnerText
                    Case "TAG"
                        TAG = ss.InnerText
                    Case "ShapeType"
                        ShapeType = ss.InnerText

                End Select
            Next ss

        End Sub
        Public Sub SetDefault(ByRef P As List(Of BearingPlate), ByRef MyU As Integer, OptSetTags As Boolean)
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim myWidth As Double
            Dim myDw As Double
            Dim myThick As Double
            Dim myDt As Double
            Dim myDtStep As Double
            ' Stays 1 for unit systems 1 and 2, which use the hard-coded sizes as they are.
            Dim myCorrFact As Double = 1.0#

            P.Clear()

            ' Unit system 1 gives widths 8, 10 and 12 with thicknesses from 0.5 to 1.75 in steps
            ' of 0.25. Every other system starts from widths 25, 30 and 35 with thicknesses from 1
            ' to 3.5 in steps of 0.5.
            If MyU = 1 Then
                myWidth = 8.0#
                myDw = 2
                myThick = 1.0#
                myDt = 0.5
                myDtStep = 0.25
            Else
                myWidth = 25.0#
                myDw = 5.0#
                myThick = 2
                myDt = 1
                myDtStep = 0.5
                If MyU > 2 Then
                    'First convert to [cm]
                    myCorrFact = (UnitConvert(1).Dx / UnitConvert(MyU - 1).Dx)
                    myWidth = myWidth * myCorrFact
                    myDw = myDw * myCorrFact
                    myThick = myThick * myCorrFact
                    myDt = myDt * myCorrFact
                    myDtStep = myDtStep * myCorrFact
                End If
            End If

            ' The loops build 3 widths × 6 thicknesses = 18 plates. k ends each pass at i*6+j,
            ' which is the index of the plate just added.
            k = -1
            For i = 0 To 2
                For j = 0 To 5
                    k = k + 1
                    P.Add(New BearingPlate(False))
                    P.Item(k) = New BearingPlate(OptSetTags)

                    With P(k)
                        .B = myWidth + (i * myDw)
                        ' Btop is taken from the width of the plate being filled.
                        .Btop = .B
                        .ShapeType = 0

                        ' Example for unit system 1 with i=1 and j=2: B = 8+2 = 10 and t1 =
                        ' 0.5+0.5 = 1, so the name is "PL10x10x1". Scaled systems format the
                        ' Double directly, so names can carry long decimals.
                        .t1 = myDt + (j * myDtStep)
                        .Name = "PL" & .B & "x" & .B & "x" & .t1
                    End With
                Next j
            Next i
        End Sub
        ''' <summary>
        ''' Only the four length fields are scaled by U.Dx. Name still holds the old numbers, and
        ''' Sxx is stale until BendingStrengthPlate recomputes it.
        ''' </summary>
        Public Sub ModifyUnits(ByRef BP As BearingPlate, ByRef U As UnitConversion, ByVal DoRound As Boolean)

            BP.t1 = BP.t1 * U.Dx
            BP.B = BP.B * U.Dx
            BP.Btop = BP.Btop * U.Dx
            BP.Dopen = BP.Dopen * U.Dx

            If DoRound Then
                BP.t1 = Math.Round(BP.t1, U.rDx)
                BP.B = Math.Round(BP.B, U.rDx)
                BP.Btop = Math.Round(BP.Btop, U.rDx)
                BP.Dopen = Math.Round(BP.Dopen, U.rDx)
            End If

        End Sub

        ''' <summary>
        ''' The layout is: the name on its own line; a line with the concrete flag, t1, B, Btop and
        ''' both material indices; from version 18.16 a line with HasOpening and TAG; and from 18.17
        ''' a line with ShapeType. Dopen and Sxx are not written. The return value starts as
        ''' Nothing, which concatenates as an empty string.
        ''' </summary>
        Public Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            ' Replaces an empty name with a space so the first line is never empty. This also
            ' changes Name on the instance.
            If Me.Name = "" Then Me.Name = " "
            ToString = ToString & Me.Name & vbCrLf
            ToString = ToString & Me.IsConcrete & DIVS & Me.t1 & DIVS & Me.B & DIVS & Me.Btop & DIVS & Me.SteelMatIndex & DIVS & Me.ConcMatIndex & vbCrLf
            If MyVER >= 18.16 Then ToString = ToString & Me.HasOpening & DIVS & Me.TAG & vbCrLf
            If MyVER >= 18.17 Then ToString = ToString & Me.ShapeType & vbCrLf
        End Function
        ''' <summary>
        ''' e and n are shared with GetTextToCharNew across calls, so fields must be read in exactly
        ''' the order ToString writes them. The calls made without DIVS match the fields that
        ''' ToString ends with vbCrLf.
        ''' </summary>
        Public Sub FromString(ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double)

            Me.Name = GetTextToCharNew(e, n)
            Me.IsConcrete = GetTextToCharNew(e, n, DIVS)
            Me.t1 = GetTextToCharNew(e, n, DIVS)
            Me.B = GetTextToCharNew(e, n, DIVS)
            Me.Btop = GetTextToCharNew(e, n, DIVS)
            Me.SteelMatIndex = GetTextToCharNew(e, n, DIVS)
            Me.ConcMatIndex = GetTextToCharNew(e, n)

            If MyVER >= 18.16 Then
                Me.HasOpening = GetTextToCharNew(e, n, DIVS)
                Me.TAG = GetTextToCharNew(e, n)
            Else
                ' Data below 18.16 has no tag, so a new tag is built from the next free bearing
                ' plate index in Project3D.
                Me.TAG = DeepExLinkUtils.GetBearingPlateTag(Project3D.GetNextAvailableBearingPlateIndex())
            End If
            If MyVER >= 18.17 Then Me.ShapeType = GetTextToCharNew(e, n) Else Me.ShapeType = 0

        End Sub

        ''' <summary>
        ''' Returns the capacity and, through ByRef, the punching perimeter (PERcalc) and bearing
        ''' area (APcalc). tempECHO is restarted, not appended to. A ConcCodeIndex of 0 or 1 takes
        ''' the ACI branch and any higher value takes the EC7 branch.
        ''' </summary>
        Public Function PunchingStrengthConcrete(ByRef SL As ConcreteSection, ByRef dtoBase As Double, ByRef DS As DesignSection, ByRef PERcalc As Double, ByRef APcalc As Double, ByRef tempECHO As String, ByRef tempSpace As String, ByRef Concrete() As StructuralMaterial) As Double
            Dim PerCalc1 As Double
            Dim tempAsl As Double
            Dim myuSys As Integer = DS.ProjectInfo.UnitSystem
            Dim TRD As Double
            Dim VRD1 As Double
            tempECHO = tempSpace & "* Base plate punching capacity calculations" & vbCrLf
            tempECHO = tempECHO & tempSpace & "* Base width b= " & Math.Round(Me.B, DS.ProjectInfo.RoundDX) & DS.ProjectInfo.UnitD & ", distance from plate to facing edge dp = " & Math.Round(dtoBase / DS.ProjectInfo.ConvDX, DS.ProjectInfo.RoundDX) & DS.ProjectInfo.UnitD & vbCrLf

            If DS.ConcCodeIndex <= 1 Then ''ACI
                tempECHO = tempECHO & tempSpace & "* Punching capacity calculations with ACI approach." & vbCrLf
                ' ACI perimeter is 4(B + dp), with dp converted by ConvDX. For B=10 and dp=5 this
                ' gives 60.
                PerCalc1 = (Me.B + (dtoBase / DS.ProjectInfo.ConvDX)) * 4.0#
                tempECHO = tempECHO & tempSpace & tempSpace & "Punching perimeter PER= b x dp x 4 = " & Math.Round(PerCalc1, DS.ProjectInfo.RoundDX) & DS.ProjectInfo.UnitD & vbCrLf
                PERcalc = PerCalc1
                APcalc = (Me.B + (dtoBase * DS.ProjectInfo.ConvLD)) ^ 2
                tempECHO = tempECHO & tempSpace & tempSpace & "Punching bearing area on soil APcalc= (PER  x dp)^2 = " & Math.Round(APcalc, DS.ProjectInfo.RoundA) & DS.ProjectInfo.UnitA & vbCrLf

                tempAsl = PerCalc1 * dtoBase * DS.ProjectInfo.ConvLD
                tempECHO = tempECHO & tempSpace & tempSpace & "Punching area A1= PER  x dp = " & Math.Round(tempAsl, DS.ProjectInfo.RoundA) & DS.ProjectInfo.UnitA & vbCrLf
                ' The area is rescaled by the squared length ratio and the perimeter by the plain
                ' ratio, so both are in the units of UnitConvert(0) that the formula below
                ' expects.
                tempAsl = tempAsl * ((UnitConvert(myuSys - 1).Dx / UnitConvert(0).Dx) ^ 2)
                PerCalc1 = PerCalc1 * (UnitConvert(myuSys - 1).Dx / UnitConvert(0).Dx)

                ' Strength comes from the concrete section's material index, not from this plate's
                ' ConcMatIndex.
                TRD = Concrete(SL.ConcMatIndex).Fc * UnitConvert(myuSys - 1).fc / UnitConvert(0).fc  '[kg/cm2]
                TRD = TRD * 1000.0#

                ' Example: TRD=4000 and area 100 give 4×63.25×100×0.001 ≈ 25.3. The result is then
                ' converted to the project force unit and multiplied by ConcreteCodes(0).Fv.
                VRD1 = 4.0 * Math.Sqrt(TRD) * tempAsl
                VRD1 = VRD1 * 0.001
                VRD1 = VRD1 * UnitConvert(0).F / UnitConvert(myuSys - 1).F

                VRD1 = VRD1 * ConcreteCodes(0).Fv
                tempECHO = tempECHO & tempSpace & tempSpace & "Vcap.punch = phiV x 4 (Fc(in psi))^0.5 x APcalc = " & Math.Round(VRD1, DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitF & vbCrLf

            Else ''EC7
                tempECHO = tempECHO & tempSpace & "* Punching capacity calculations with EC7 approach." & vbCrLf
                ' Example: B=10 and dp=5 give 40 + 3π×5 ≈ 87.12.
                PerCalc1 = 4.0# * Me.B + 3.0# * Math.PI * dtoBase / DS.ProjectInfo.ConvDX
                tempECHO = tempECHO & tempSpace & tempSpace & "Punching perimeter PER= 4 b + 3 x PI x dp = " & Math.Round(PerCalc1, DS.ProjectInfo.RoundDX) & DS.ProjectInfo.UnitD & vbCrLf

                ' With B=10, dp=5 and ConvLD=1 this gives 100 + 150 + π×3.75² ≈ 294.18.
                APcalc = (Me.B ^ 2) + (0.75 * dtoBase * DS.ProjectInfo.ConvLD * Me.B * 4) + Math.PI * ((0.75 * dtoBase * DS.ProjectInfo.ConvLD) ^ 2)

                tempECHO = tempECHO & tempSpace & tempSpace & "Punching bearing area on soil APcalc=  B^2 + 0.75 x dp x B * 4 + PI(0.75 x dp)^2 = " & Math.Round(APcalc, DS.ProjectInfo.RoundA) & DS.ProjectInfo.UnitA & vbCrLf
                tempAsl = (dtoBase / DS.ProjectInfo.ConvDX)
                PERcalc = PerCalc1
                ' The converted dp serves as the effective depth, and IsTop=True makes the ratio
                ' use the top reinforcement.
                VRD1 = Calculate_Slab_VRD1(SL, tempAsl, PerCalc1, DS.ProjectInfo, True, tempECHO, tempSpace)

            End If

            PunchingStrengthConcrete = VRD1

        End Function

        Public Function BendingStrengthPlate(ByRef DS As DesignSection, ByRef UseAllow As Boolean, ByRef tempECHO As String, ByRef Steel() As StructuralMaterial) As Double
            ' Ra is taken from the allowable-stress code when UseAllow is set and from the
            ' ultimate code otherwise.
            Dim Phi As Double = 1.0#
            If UseAllow = True Then
                Phi = SteelCodes(DS.MySupportSteelCodeALL).Ra
            Else
                Phi = SteelCodes(DS.MySupportSteelCodeULT).Ra
            End If
            ' Example: B=20, Dopen=4 and t1=2 give 16×4/6 ≈ 10.667.
            Me.Sxx = (Me.B - Me.Dopen) * (Me.t1 ^ 2) / 6.0#

            tempECHO = vbTab & "* Head plate bending strength calculations, design strength factor for steel PHI= " & Math.Round(Phi, 3) & vbCrLf
            tempECHO = tempECHO & vbTab & "* Elastic section modulus for plate (Wel.xx) or Sxx = (Bplate-Dopen) x thick^2/6 = " & Math.Round(Me.Sxx, 6) & " " & DS.ProjectInfo.UnitD & "3" & vbCrLf

            ' The capacity uses the first entry of the steel's Ft array. ConvAE, ConvE and ConvDX
            ' bring the product into the project moment unit.
            BendingStrengthPlate = Phi * Me.Sxx * Steel(Me.SteelMatIndex).Ft(0) * DS.ProjectInfo.ConvAE * DS.ProjectInfo.ConvE * DS.MyInfo.ConvDX


            tempECHO = tempECHO & vbTab & "* Head plate bending strength calculations, Mcap.plate = PHI x Sxx.plate x Fy = " & Math.Round(Phi, 3) & " x " & Math.Round(Me.Sxx, 6) & " x " & Math.Round(Steel(Me.SteelMatIndex).Ft(0), 3) & " = " & Math.Round(BendingStrengthPlate, 4) & vbCrLf
        End Function

        ''' <summary>
        ''' Spreads R evenly over the plate's B×B area and treats the part beyond the opening as a
        ''' cantilever of length B−Dopen. Example with ConvDX=1, B=10, Dopen=0 and R=100: pu=1 and M
        ''' = 1×10×100/2 = 500. tempECHO is overwritten.
        ''' </summary>
        Public Function PlateBendingFromR(ByRef R As Double, ByRef MyI As ProjectInformation, ByRef tempECHO As String) As Double
            Dim pu As Double
            pu = R / ((Me.B * MyI.ConvDX) ^ 2)
            PlateBendingFromR = pu * (Me.B * MyI.ConvDX) * (Me.B - Me.Dopen) * (Me.B - Me.Dopen) / 2.0#
            PlateBendingFromR = PlateBendingFromR * (MyI.ConvDX ^ 2)
            tempECHO = vbTab & "* Uniform pressure on head plate pu= R/Bplate^2 = " & Math.Round(R, 3) & "/" & Math.Round(Me.B, 3) & "^2= " & Math.Round(pu, 4) & vbCrLf
            tempECHO = tempECHO & vbTab & "* M= pu x Bplate x (Bplate-Dopen)^2/2  = " & Math.Round(pu, 4) & " x " & Math.Round(Me.B, 3) & " x (" & Math.Round(Me.B, 3) & " - " & Math.Round(Me.Dopen, 3) & ")= " & Math.Round(PlateBendingFromR, 4)
        End Function

        ''Helper Methods:

#Region "Helper methods for manual design"

        ''' <summary>
        ''' Fc is converted into the units of UnitConvert(1). Each band then hands its two end
        ''' points to Find_VALinBetweenX. Select Case takes the first matching case, so a boundary
        ''' such as 16 falls in the lower band. Values above 50 match no case, so the result stays
        ''' 0.
        ''' </summary>
        Public Function Return_T_RD(ByRef Fc As Double, ByRef MyI As ProjectInformation) As Double
            Dim Fc_tables As Double
            Fc_tables = Fc * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
            Select Case Fc_tables
                Case Is < 12.0
                    Return_T_RD = Find_VALinBetweenX(Fc_tables, 0.0, 0.0, 12.0, 0.18)
                Case 12.0 To 16.0
                    Return_T_RD = Find_VALinBetweenX(Fc_tables, 12.0, 0.18, 16.0, 0.22)
                Case 16 To 20
                    Return_T_RD = Find_VALinBetweenX(Fc_tables, 16.0, 0.22, 20.0, 0.26)
                Case 20 To 25
                    Return_T_RD = Find_VALinBetweenX(Fc_tables, 20.0, 0.26, 25.0, 0.3)
                Case 25 To 30
                    Return_T_RD = Find_VALinBetweenX(Fc_tables, 25.0, 0.3, 30.0, 0.34)
                Case 30 To 35
                    Return_T_RD = Find_VALinBetweenX(Fc_tables, 30.0, 0.34, 35.0, 0.37)
                Case 35 To 40
                    Return_T_RD = Find_VALinBetweenX(Fc_tables, 35.0, 0.37, 40.0, 0.41)
                Case 40 To 45
                    Return_T_RD = Find_VALinBetweenX(Fc_tables, 40.0, 0.41, 45.0, 0.44)
                Case 45 To 50
                    Return_T_RD = Find_VALinBetweenX(Fc_tables, 45.0, 0.44, 50.0, 0.48)
            End Select
            'Converts Fc_tables back to appropriate unit system.
            Return_T_RD = Return_T_RD * UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
        End Function
        ''' <summary>
        ''' Example in table units: d=30 gives 1.6−0.3 = 1.3, while d=80 gives 0.8, which is raised
        ''' to 1.0.
        ''' </summary>
        Public Function Return_K(ByRef d As Double, ByRef MyI As ProjectInformation) As Double
            Dim dtables As Double
            dtables = d * UnitConvert(MyI.UnitSystem - 1).Dx / UnitConvert(1).Dx
            dtables = dtables / 100.0#
            Return_K = 1.6 - dtables
            If Return_K < 1.0 Then Return_K = 1.0#

            'ReturnK= 1.6 - d/100  >= 1.0
        End Function
        ''' <summary>
        ''' Double division, so A=0 gives Infinity or NaN rather than an exception.
        ''' </summary>
        Public Function Return_Pl_X_Y(ByRef Asl As Double, ByRef A As Double) As Double
            Return_Pl_X_Y = Asl / A
        End Function
        ''' <summary>
        ''' Geometric mean of the two ratios. For example, 0.004 and 0.009 give 0.006.
        ''' </summary>
        Public Function Return_Pl(ByRef Pl1 As Double, ByRef Pl2 As Double) As Double
            Return_Pl = Math.Sqrt(Pl1 * Pl2)
        End Function
        ''' <summary>
        ''' Example: TRD=0.3, K=1.3, Pl=0.005, d=20 and Per=100 give 0.3×1.3×1.4×20×100 = 1092
        ''' before unit conversion. tempS is replaced with the formula text.
        ''' </summary>
        Public Function Calculate_VRD1(ByRef TRD As Double, ByRef K As Double, ByRef Pl As Double, ByRef d As Double, ByRef Per As Double, ByRef MyI As ProjectInformation, ByRef tempS As String) As Double
            Calculate_VRD1 = (TRD * K * ((1.2 + 40.0 * Pl)) * d * Per)
            Calculate_VRD1 = Calculate_VRD1 * MyI.ConvAE * MyI.ConvE
            tempS = "VRD1 = TRD x K x (1.2 + 40 x Pl) x d x PER = " & Math.Round(Calculate_VRD1, MyI.RoundF) & MyI.UnitF
        End Function
        Public Function Calculate_VRD2(ByRef VRd1 As Double) As Double
            Calculate_VRD2 = 1.6 * VRd1
        End Function
        ''' <summary>
        ''' Angle is in degrees. At 90° the sine is 1, so the result is VRd1 + SAsw×fyd/Per.
        ''' </summary>
        Public Function Calculate_VRD3(ByRef VRd1 As Double, ByRef fyd As Double, ByRef SAsw As Double, ByRef Angle As Double, ByRef Per As Double) As Double
            Dim TempAngle As Double
            TempAngle = Angle * Math.PI / 180.0#
            Calculate_VRD3 = VRd1 + SAsw * fyd * Math.Sin(TempAngle) / Per
        End Function

#End Region

        ''Functions for evaluation of concrete slab punching strength using the tables.
#Region "Evaluation of punching strength by Tables in EC2."
        'Multiple Calculations ( Top or Bottom, in length or breadth).
        Public Function Return_Slab_Pl(ByRef SL As ConcreteSection, ByVal IsTop As Boolean) As Double
            ' Sums Ast×N over the chosen bar set into both ut and ul and divides each by the
            ' section area SL.A. Since both sums get the same terms, the geometric mean equals
            ' that single ratio. An empty bar array has upper bound −1, so the loop is skipped and
            ' the result is 0.
            Dim Pl1 As Double
            Dim Pl2 As Double
            Dim PlTot As Double
            Dim i As Integer
            Dim ut As Double = 0
            Dim ul As Double = 0
            Dim Abearing As Double
            Abearing = SL.A
            If IsTop = True Then
                For i = 0 To SL.RStop.GetUpperBound(0)
                    ut = ut + (SL.RStop(i).R.Ast * SL.RStop(i).N)
                    ul = ul + (SL.RStop(i).R.Ast * SL.RStop(i).N)
                Next i
                Pl1 = Return_Pl_X_Y(ut, Abearing)
                Pl2 = Return_Pl_X_Y(ul, Abearing)
                PlTot = Return_Pl(Pl1, Pl2)
            Else
                For i = 0 To SL.RSbot.GetUpperBound(0)
                    ut = ut + (SL.RSbot(i).R.Ast * SL.RSbot(i).N)
                    ul = ul + (SL.RSbot(i).R.Ast * SL.RSbot(i).N)
                Next i
                Pl1 = Return_Pl_X_Y(ut, Abearing)
                Pl2 = Return_Pl_X_Y(ul, Abearing)
                PlTot = Return_Pl(Pl1, Pl2)
            End If
            Return PlTot
        End Function
        ''' <summary>
        ''' Declared without a return type, so it returns Object, which the caller converts to
        ''' Double. Fc comes from the section itself, and one echo line for the inputs and one for
        ''' the VRD1 formula are appended.
        ''' </summary>
        Public Function Calculate_Slab_VRD1(ByRef SL As ConcreteSection, ByRef D As Double, ByRef Per As Double, ByRef MyI As ProjectInformation, ByRef IsTop As Boolean, ByRef tempECHO As String, ByRef tempSpace As String)

            Dim myfc As Double
            Dim TRD As Double
            Dim VRD1 As Double
            Dim Pl As Double
            Dim K As Double
            myfc = SL.Fc
            TRD = Return_T_RD(myfc, MyI)
            Pl = Return_Slab_Pl(SL, IsTop)
            K = Return_K(D, MyI)
            Dim tempS As String
            tempECHO = tempECHO & tempSpace & tempSpace & "Fc = " & Math.Round(myfc, MyI.RoundF) & MyI.UnitFy & ", TRD (from tables) = " & Math.Round(TRD, MyI.RoundF + 2) & MyI.UnitFy & ", k= " & Math.Round(K, 4) & vbCrLf
            VRD1 = Calculate_VRD1(TRD, K, Pl, D, Per, MyI, tempS)
            tempECHO = tempECHO & tempSpace & tempSpace & tempS & vbCrLf
            Return VRD1
        End Function
#End Region

#Region "Static synarthseis"

        ''' <summary>
        ''' Compares tags after ToUpper on both sides and returns the first match, or Nothing when
        ''' there is none.
        ''' </summary>
        Public Shared Function ReturnPlateBasedOnTag(ByRef BP As List(Of BearingPlate), ByVal TagToMatch As String) As BearingPlate
            If BP.Count = 0 Then Return Nothing
            For i = 0 To BP.Count - 1
                If BP(i).TAG.ToUpper = TagToMatch.ToUpper Then Return BP(i)
            Next i
            Return Nothing
        End Function
        ''' <summary>
        ''' Same matching as ReturnPlateBasedOnTag but returns the list index, or −1 when there is
        ''' no match.
        ''' </summary>
        Public Shared Function ReturnPlateBasedIndexOnTag(ByRef BP As List(Of BearingPlate), ByVal TagToMatch As String) As Integer
            If BP.Count = 0 Then Return -1
            For i = 0 To BP.Count - 1
                If BP(i).TAG.ToUpper = TagToMatch.ToUpper Then Return i
            Next i
            Return -1
        End Function

#End Region


    End Class
End Module
End Namespace
