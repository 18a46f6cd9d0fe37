' Computes steel beam capacities and stress checks for a range of design codes.
' Analyze_SteelBeamComb is the hub. It decides from the code name whether the check runs in
' English units and converts the section, load and check data when it does. It then adds
' self-weight moments, calls a code-specific check chosen by MyC.Index, derives generic shear
' capacities and a shear ratio, and scales the results back to the caller's units. Mall_SteelBeam
' wraps it for one load set and returns the moment capacity. Analyze_SteelBeamsMultiple runs it
' over arrays of beams. Report rows build up in the MyXML_Result passed along the whole path.
Imports DEEPEX2014.MOD_SheetPiles
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_SteelBeams
Imports System
Imports System.Collections.Concurrent

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator
        ''' <summary>
        ''' Integer selectors 0 to 3 that separate regular steel from three pile-driving conditions.
        ''' </summary>
        Public Const AASHTO_TYPE_REGULAR_STEEL As Integer = 0
        Public Const AASHTO_TYPE_DRIVEN_PILE_DIFFICULT As Integer = 1
        Public Const AASHTO_TYPE_DRIVEN_PILE_GOOD_DRIVING As Integer = 2
        Public Const AASHTO_TYPE_UNDAMAGED_PILES As Integer = 3

        ''' <summary>
        ''' Packs the separate forces into a new BeamLoad and runs the full combined analysis. It
        ''' returns MyB.MaX as it stands afterwards, so the value is already back in the caller's
        ''' units when conversion took place. MyB is ByRef, so the caller also receives the rest of
        ''' the updated check results.
        ''' </summary>
        Function Mall_SteelBeam(ByRef MyS As SteelBeam, ByRef MyC As Steel_Code, ByRef MyB As Beam_Check, P As Double, MyU As Integer, ByVal Mxx As Double, ByVal Myy As Double, ByRef IsDoubleChannel As Boolean, ByRef SteelMatIndex As Integer, ByRef MyXML As MyXML_Result, ByRef Vxx As Double, ByRef MyI As ProjectInformation, ByRef Vyy As Double, Optional MySheet As SheetPile = Nothing) As Double
            Dim TempL As New BeamLoad
            Dim MaXbt As Double
            Dim TempS As String
            TempL.Mx = Mxx
            TempL.Myy = Myy
            TempL.P = P
            TempL.Vx = Vxx
            TempL.Vy = Vyy
            Analyze_SteelBeamComb(MyS, TempL, MyB, TempS, MyC, MyU, SteelMatIndex, IsDoubleChannel, MyXML, MyI, MySheet)

            ' Read only after Analyze_SteelBeamComb has finished, because that routine fills MaX
            ' and may rescale it.
            MaXbt = MyB.MaX
            Mall_SteelBeam = MaXbt
        End Function

#Region "ASD Codes"
        ''' <summary>
        ''' Returns the moment still allowed after the existing stress ratio is used up, and never
        ''' less than zero.
        ''' </summary>
        Function MxALL_ASD(ByRef MyS As SteelBeam, ByRef MyC As Steel_Code, ByRef MyB As Beam_Check, P As Double) As Double
            Dim MyTempP As Double
            Dim MallB As Double
            Dim MallS As Double
            Dim Mall As Double = 0
            ' The ratio keeps the sign of P. A negative P gives a negative ratio, which always
            ' takes the simple branch below.
            MyTempP = P / MyB.Pa
            Dim fa As Double = Math.Abs(P / MyS.A)
            If MyB.StressCheck < 1 Then
                If MyTempP <= 0.15 Then
                    ' The capacity Fbx·Sxx/12 is reduced by the unused share of the stress ratio.
                    ' For example, StressCheck 0.4, Fbx 30 and Sxx 24 give 0.6·30·24/12 = 36.
                    MallB = (1 - MyB.StressCheck) * MyB.Fbx * MyS.Sxx / 12
                    Mall = MallB
                Else
                    ' BEAM COLUMN FORMULA H1-1
                    Dim MyInitial As Double = ((Math.PI ^ 2) * 12 * MyS.E) / (23 * (((MyB.Kx * MyB.Lx * 12) / MyS.rX) ^ 2))  ' Calculating F'e
                    ' The amplified limit divides by CmX and multiplies by (1 − fa/F'e), so it
                    ' shrinks as the axial stress approaches the F'e computed above. A CmX of zero
                    ' would make the division unbounded.
                    MallB = (1 - MyB.StressCheck) * MyB.Fbx * MyS.Sxx / 12 * (1 - (fa / MyInitial)) / MyB.CmX
                    ' The second limit caps the moment by how much of 0.6·Fy the axial stress fa
                    ' leaves free. The smaller of the two limits governs.
                    MallS = (1 - fa / (0.6 * MyS.Fy)) * MyB.Fbx * MyS.Sxx / 12
                    Mall = Math.Min(MallS, MallB)
                End If
            Else
                Mall = 0
            End If
            ' Clamped at zero so a negative result from either formula never comes back as a
            ' capacity.
            Mall = Math.Max(Mall, 0)
            MxALL_ASD = Mall
        End Function

        ''' <summary>
        ''' Scales the MaX already stored on MyB by the remaining stress margin, so MaX must be set
        ''' before this is called. A StressCheck of exactly 1 gives 0, and anything above 1 also
        ''' gives 0.
        ''' </summary>
        Function MxULT_LRFD_2(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, MyC As Steel_Code, ByRef TempS As String, ByVal P As Double) As Double
            Dim MaXp As Double
            Dim MaX As Double
            Dim MyTempP As Double

            MaXp = 0
            MyTempP = P / MyB.Pa
            Dim fa As Double = Math.Abs(P / MyS.A)
            If MyB.StressCheck <= 1 Then
                If P >= 0 Then ' tension
                    MyTempP = P / MyB.Pa
                    ' With StressCheck 0.6 and MaX 100, a ratio of 0.3 gives 0.4·9·100/8 = 45. A
                    ' ratio of 0.1 gives 0.4·100 = 40.
                    If MyTempP >= 0.2 Then
                        MaX = (1 - MyB.StressCheck) * 9 * MyB.MaX / 8
                    Else
                        MaX = (1 - MyB.StressCheck) * MyB.MaX
                    End If
                    MaXp = MaX
                Else             ' compression
                    ' For negative P the ratio variable is reused to hold the plain reduced
                    ' moment, with no 9/8 factor.
                    MyTempP = (1 - MyB.StressCheck) * MyB.MaX
                    MaXp = MyTempP
                End If
            Else
                MaXp = 0.0
            End If
            MaXp = Math.Max(MaXp, 0)
            MxULT_LRFD_2 = MaXp
        End Function

        ''' <summary>
        ''' Applies the same arithmetic as MxULT_LRFD_2 line for line, including the 9/8 factor when
        ''' the tension ratio is 0.2 or more. Changes to one formula need matching changes in the
        ''' other.
        ''' </summary>
        Function MxULT_LRFD_3(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, MyC As Steel_Code, ByRef TempS As String, ByVal P As Double) As Double
            Dim MaXp As Double
            Dim MaX As Double
            Dim MyTempP As Double

            MaXp = 0
            MyTempP = P / MyB.Pa
            Dim fa As Double = Math.Abs(P / MyS.A)
            If MyB.StressCheck <= 1 Then
                If P >= 0 Then ' tension
                    MyTempP = P / MyB.Pa
                    If MyTempP >= 0.2 Then
                        MaX = (1 - MyB.StressCheck) * 9 * MyB.MaX / 8
                    Else
                        MaX = (1 - MyB.StressCheck) * MyB.MaX
                    End If
                    MaXp = MaX
                Else             ' compression
                    MyTempP = (1 - MyB.StressCheck) * MyB.MaX
                    MaXp = MyTempP
                End If
            Else
                MaXp = 0.0
            End If
            MaXp = Math.Max(MaXp, 0)
            MxULT_LRFD_3 = MaXp
        End Function
#End Region

#Region "LRFD Codes"
        ''' <summary>
        ''' Unlike MxALL_ASD, this has no 0.15 small-axial branch. It always takes the lesser of the
        ''' amplified limit and the axial-stress limit.
        ''' </summary>
        Function Mall_AASHTO_ALL(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, MyC As Steel_Code, ByRef TempS As String, ByVal P As Double) As Double
            Dim MyTempP As Double
            Dim MallB As Double
            Dim MallS As Double
            Dim Mall As Double = 0
            MyTempP = P / MyB.Pa
            Dim fa As Double = Math.Abs(P / MyS.A)
            If MyB.StressCheck < 1 Then
                Dim MyInitial As Double = ((Math.PI ^ 2) * 12 * MyS.E) / (23 * (((MyB.Kx * MyB.Lx * 12) / MyS.rX) ^ 2))  ' Calculating F'e
                MallB = (1 - MyB.StressCheck) * MyB.Fbx * MyS.Sxx / 12 * (1 - fa / MyInitial) / MyB.CmX
                ' The stress limit uses 0.472·Fy where the ASD version uses 0.6·Fy.
                MallS = (1 - fa / (0.472 * MyS.Fy)) * MyB.Fbx * MyS.Sxx / 12
                Mall = Math.Min(MallS, MallB)
            Else
                Mall = 0
            End If
            Mall = Math.Max(Mall, 0)
            Mall_AASHTO_ALL = Mall
        End Function
#End Region

        ''' <summary>
        ''' MyS, MyL and MyB are ByRef and are changed in place. On return, MyB holds the capacities
        ''' and ratios in the caller's units. MyResult receives the text report, with a unit note
        ''' put in front when conversion happened.
        ''' </summary>
        Sub Analyze_SteelBeamComb(ByRef MyS As SteelBeam, ByRef MyL As BeamLoad, ByRef MyB As Beam_Check, ByRef MyResult As String, ByRef MyC As Steel_Code, ByRef MyU As Integer, ByRef SteelMatIndex As Integer, ByRef IsDoubleChannelB As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation, Optional MySheet As SheetPile = Nothing)
            Dim DummyString As String
            Dim MySteelCodeName As String = MyC.Name
            Dim MyS_Original As New SteelBeam
            Dim MyL_Original As New BeamLoad
            Dim MyB_Original As New Beam_Check
            Dim MxDL_Original, MyDL_Original As Double
            Dim MyConv As New UnitConversion
            Dim Fy0 As Double
            Dim IsEnglish As Boolean = False
            ' EC3 codes are handled as one name whatever their exact title. Any name not listed
            ' leaves IsEnglish False, so no conversion is made.
            Dim NewCode As String = MyC.Name.ToUpper
            If MyC.IsEC3code Then NewCode = "EC3 2005"
            Select Case NewCode
                Case "ASD 1989"
                    IsEnglish = True
                Case "LRFD 2ND EDITION 1997"
                    IsEnglish = True
                Case "LRFD 3RD EDITION 2003"
                    IsEnglish = True
                Case "AASHTO 2000 SERVICE DESIGN"
                    IsEnglish = True
                Case "AASHTO 2000 STRENGTH DESIGN"
                    IsEnglish = True
                Case "LRFD 13TH EDITION 2005"
                    IsEnglish = True
                Case "EC3 2005"
                    IsEnglish = False
                Case "ANSI/AISC 360-10"
                    IsEnglish = True
                Case "AISC 360-10 ALL."
                    IsEnglish = True
                Case "ANSI/AISC 360-16"
                    IsEnglish = True
                Case "AISC 360-16 ALL."
                    IsEnglish = True
                Case "AS/NZS 4100"
                    IsEnglish = False
                Case "AASHTO 9TH LRFD"
                    IsEnglish = True
                Case "CSA S16-19"
                    IsEnglish = False
                Case "IS800: 2007"
                    IsEnglish = False
                Case "AREMA 2021 ALL"
                    IsEnglish = True
                Case "AISC 360-22 ALL."
                    IsEnglish = True
                Case "AISC 360-22"
                    IsEnglish = True
            End Select

            ' The section description goes into an XML attribute without escaping. An apostrophe
            ' in MyS.DES or MyC.Name would end the attribute early.
            MyXML.MyRow.Add("<row><c><x v='Analysis performed with steel code: " & MyC.Name & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='Beam is a section: " & MyS.DES & "'/></c></row>")
            ' Insert Loads and dimensions
            InsertLoadsAndDimensions(MyB, MyL, MyXML, MyI, UseEUdesignations)
            InsertBeamDataToCalcs(MyXML, MyS, MyI, UseEUdesignations)
            Dim MyI_Original As ProjectInformation = MyI   'stored since units can be modified
            If MyU >= 2 And IsEnglish Then
                DummyString = "Units modified to English unit system for consistent analysis with code standards."
                MyXML.Add_SimpleText(DummyString)
                DummyString = DummyString & vbCrLf
                ' MODIFY UNITS to US
                MyS_Original = MyS
                MyL_Original = MyL
                ' The check data is copied before ModifyUnits_BeamCheck changes MyB, so that copy
                ' comes first.
                CopyBeamCheck(MyB, MyB_Original, False)
                MyConv = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(0))
                ModifyUnits_SteelBeam(MyS, MyConv, False)
                ModifyUnits_BeamLoad(MyL, MyConv, False)
                ModifyUnits_BeamCheck(MyB, MyConv, False)
                Fy0 = MyConv.fc
                ResetProjectInfo(MyI_Original, 1)
                ' Beam data is written to the report a second time, now in the converted units.
                InsertBeamDataToCalcs(MyXML, MyS, MyI_Original, UseEUdesignations)
            Else
            End If
            ' Compute dead loads
            If MyB.IncludeWeight Then
                ' Weight is turned into a force using the project factor. English codes use 0.001
                ' instead.
                Dim Conversion As Double = MyI.ConvWLtoF
                If IsEnglish Then Conversion = 0.001
                DL_Moments(MyB, MyS.W * Conversion, MyL.MxDL, MyL.MyDL)
            Else
                MyL.MxDL = 0
                MyL.MyDL = 0
            End If

            Dim MyString As String
            If MyB.IncludeWeight Then
                MyString = "Dead loads are: MxxDL= " & Math.Round(MyL.MxDL, MyI_Original.RoundM) & MyI_Original.UnitM &
                    ", MyyDL= " & Math.Round(MyL.MyDL, MyI_Original.RoundF) & MyI_Original.UnitM
                MyXML.MyRow.Add("<row><c><x v='" & MyString & "'/></c></row>")
            End If
            ' The dead-load moments are saved here, in analysis units, so they can be scaled back
            ' later.
            MxDL_Original = MyL.MxDL
            MyDL_Original = MyL.MyDL

            Dim MyB_PartialCalc As Boolean = True
            If MyS.Type = 2 Then
                ' A box section with no T set gets the clear depth between flanges. For example, D
                ' 20 and tf 1 give T = 18.
                If MyS.T = 0.0 Then MyS.T = MyS.D - 2 * MyS.tf
            End If

            ' Routines that set MyB_PartialCalc to False skip the generic shear capacities below.
            ' MyB.VcapXX and VcapYY then keep whatever values they hold after the code routine. An
            ' index not listed here runs no check and leaves MyB_PartialCalc True.
            Select Case MyC.Index
                Case 36, 37 'AISC 360-22 ALL
                    AISC_360_22_BeamCheck(MyS, MyC, MyL, MyB, MyResult, MyXML, MyI_Original)
                Case 29, 30
                    'AISC 360-16
                    AISC_360_16_BeamCheck(MyS, MyC, MyL, MyB, MyResult, MyXML, MyI_Original)
                Case 5, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23 'EC1993 Eurocode 3-2006
                    EC7_Analyze(MyS, MyB, MyL, MyI_Original, MyC, MyXML, MyResult, MySheet)
                    MyB_PartialCalc = False
                Case 0 'ASD
                    ASD_BeamCheck(MyS, MyC, MyL, MyB, MyResult, MyXML.MyRow, MyI_Original)
                Case 1 'LRFD 2nd ed.
                    LRFD_2_BeamCheck(MyS, MyC, MyL, MyB, MyResult)
                Case 2 'LRFD 3rd ed.
                    LRFD_3_BeamCheck(MyS, MyC, MyL, MyB, MyResult)
                Case 3 'AASHTO 2000 Service Design
                    AASHTO_ALL_BeamCheck(MyS, MyC, MyL, MyB, MyResult, MyXML.MyRow)
                Case 4 'AASHTO 2000 LRFD
                    AASHTO_2000_LRFD_BeamCheck(MyS, MyC, MyL, MyB, MyResult)
                Case 6 'LRFD 2005
                    LRFD_13_BeamCheck(MyS, MyC, MyL, MyB, MyResult, MyXML.MyRow, MyI_Original)
                Case 24, 25 'AISC 360-10
                    AISC_360_10_BeamCheck(MyS, MyC, MyL, MyB, MyResult, MyXML.MyRow, MyI_Original)
                Case 26 'BS5950
                    BS5950_Analyze(MyS, MyB, MyL, MyI_Original, MyC, MyXML, MyResult, MyS.IsWelded, MyS.IsColdFormed)
                Case 27 'AS/NZS 4100
                    AS4100_Analyze(MyS, MyC, MyL, MyB, MyI_Original, MyXML, MyResult)
                    MyB_PartialCalc = True
                Case 32
                    HK2021_Analyze(MyS, MyB, MyL, MyI_Original, MyC, MyXML, MyResult, MyS.IsWelded, MyS.IsColdFormed)
                Case 31
                    AASHTO_9TH_LRFD_BeamCheck(MyS, MyC, MyL, MyB, MyResult, MyXML, MyI_Original)
                    MyB_PartialCalc = False
                Case 33
                    CSA_S16_19_BeamCheck(MyS, MyC, MyL, MyB, MyResult, MyXML, MyI_Original)
                    MyB_PartialCalc = True
                Case 34
                    IS800_2007_Analyze(MyS, MyB, MyL, MyI_Original, MyC, MyXML, MyResult)
                    MyB_PartialCalc = False
                Case 35
                    AREMA_2021_ALLOWABLE_BeamCheck(MyS, MyC, MyL, MyB, MyResult, MyXML, MyI_Original)
                    MyB_PartialCalc = True
            End Select

            ' DummyString is only assigned inside the conversion branch. VB compares Nothing as
            ' equal to "", so the note is put in front only when units were converted.
            If DummyString <> "" Then
                MyResult = DummyString + MyResult
            End If

            ' Compute Shear capacities for steelbeam
            If MyB_PartialCalc Then
                If MyS.Type = 0 Then 'I-Beam
                    ' Web shear is tw·(D − 2tf)·Rv·Fy. For example, tw 0.5, D 20, tf 1, Rv 0.4, Fy
                    ' 50 and ConvFY 1 give 0.5·18·0.4·50 = 180. Minor-axis shear uses both
                    ' flanges, 2·tf·bf.
                    MyB.VcapXX = MyS.tw * (MyS.D - 2 * MyS.tf) * MyC.Rv * MyS.Fy * MyI_Original.ConvFY
                    MyB.VcapYY = 2 * MyS.tf * MyS.bf * MyC.Rv * MyS.Fy * MyI_Original.ConvFY
                End If
                If MyS.Type = 2 Then 'Box-Beam
                    ' A box section counts two walls of thickness tP in both directions.
                    MyB.VcapXX = 2 * MyS.tP * (MyS.D - 2 * MyS.tf) * MyC.Rv * MyS.Fy * MyI_Original.ConvFY
                    MyB.VcapYY = 2 * MyS.tP * (MyS.D - 2 * MyS.tf) * MyC.Rv * MyS.Fy * MyI_Original.ConvFY
                End If
                If MyS.Type = 3 Then 'C-Beam
                    MyB.VcapXX = MyS.tw * (MyS.D - 2 * MyS.tf) * MyC.Rv * MyS.Fy * MyI_Original.ConvFY
                    MyB.VcapYY = 2 * MyS.tf * MyS.bf * MyC.Rv * MyS.Fy * MyI_Original.ConvFY
                End If
                If MyS.Type = 1 Then  'Cylindrical beams
                    ' Round sections use half the circumference times tP and the same value for
                    ' both axes. Type 1 removes 2tf from D, while type 5 uses the full D. Section
                    ' types not listed here keep their existing capacities.
                    MyB.VcapXX = Math.PI * MyS.tP * 0.5 * (MyS.D - 2 * MyS.tf) * MyC.Rv * MyS.Fy * MyI_Original.ConvFY
                    MyB.VcapYY = MyB.VcapXX
                End If
                If MyS.Type = 5 Then  'Tubular beams
                    MyB.VcapXX = Math.PI * MyS.tP * 0.5 * (MyS.D) * MyC.Rv * MyS.Fy * MyI_Original.ConvFY
                    MyB.VcapYY = MyB.VcapXX
                End If
            End If

            Dim StVx As Double = 0.0
            ' A zero capacity gives a ratio of 0 rather than a division by zero. With Vx 90 and
            ' VcapXX 180 the ratio is 0.5, and the larger of the two axes becomes StressCheckV.
            If MyB.VcapXX <> 0.0 Then StVx = Math.Abs(MyL.Vx) / MyB.VcapXX
            Dim StVy As Double = 0.0
            If MyB.VcapYY <> 0.0 Then StVy = Math.Abs(MyL.Vy) / MyB.VcapYY
            MyB.StressCheckV = Math.Max(StVy, StVx)

            ' Results are scaled back with the reverse converter. Moments use the factor M,
            ' lengths L, forces F and stresses fc.
            If MyU >= 2 And IsEnglish Then
                ' Go back to original units
                MyS = MyS_Original
                MyL = MyL_Original
                MyConv = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyU - 1))
                If MyB.IncludeWeight Then
                    ' This inner test always passes here, because the outer condition already
                    ' requires MyU ≥ 2.
                    If MyU >= 2 Then
                        MxDL_Original = MxDL_Original * MyConv.M
                        MyDL_Original = MyDL_Original * MyConv.M
                    End If
                    MyL.MxDL = MxDL_Original
                    MyL.MyDL = MyDL_Original
                End If
                MyB.MaX = MyB.MaX * MyConv.M
                MyB.MaY = MyB.MaY * MyConv.M
                MyB.Lb = MyB.Lb * MyConv.L
                MyB.Lx = MyB.Lx * MyConv.L
                MyB.Ly = MyB.Ly * MyConv.L
                MyB.Pa = MyB.Pa * MyConv.F
                MyB.Fa = MyB.Fa * MyConv.fc
                MyB.Fbx = MyB.Fbx * MyConv.fc
                MyB.Fby = MyB.Fby * MyConv.fc

                MyB.VcapXX = MyB.VcapXX * MyConv.F
                MyB.VcapYY = MyB.VcapYY * MyConv.F
                CopyBeamCheck(MyB, MyB_Original, True)
            Else
            End If
        End Sub

        ''' <summary>
        ''' The MyL, MyB, SteelMatIndex and Steel arrays must cover every index of MyS. ReDim
        ''' without Preserve replaces the caller's IsCalculated, MyResult and MyCalc arrays with
        ''' fresh ones.
        ''' </summary>
        Sub Analyze_SteelBeamsMultiple(ByRef MyS() As SteelBeam, ByRef MyL() As BeamLoad, ByRef MyB() As Beam_Check, ByRef MyResult() As String, ByRef MyC As Steel_Code, ByRef MyU As Integer, ByRef SteelMatIndex() As Integer, ByRef IsDoubleChannelB As Boolean, ByRef IsCalculated() As Boolean, ByRef MyCalc() As MyXML_Result, ByRef Steel() As StructuralMaterial, ByRef MyI As ProjectInformation)
            If MyS Is Nothing Then Exit Sub
            Dim I, length As Integer
            length = MyS.GetUpperBound(0)
            ReDim IsCalculated(length), MyResult(length), IsCalculated(length), MyCalc(length)
            For I = 0 To length
                Try
                    ' A section modulus of zero or less is raised as an exception, so that beam is
                    ' marked as not calculated and the loop moves on.
                    If MyS(I).Sxx <= 0 Then Throw New Exception
                    MyCalc(I) = New MyXML_Result
                    ' Yield strength and modulus are taken from the beam's assigned material
                    ' before analysis. The first entry of Ft is used as Fy.
                    MyS(I).Fy = Steel(SteelMatIndex(I)).Ft(0)
                    MyS(I).E = Steel(SteelMatIndex(I)).E
                    Analyze_SteelBeamComb(MyS(I), MyL(I), MyB(I), MyResult(I), MyC, MyU, SteelMatIndex(I), IsDoubleChannelB, MyCalc(I), MyI)
                    IsCalculated(I) = True
                Catch ex As Exception
                    ' Any failure, including an index out of range, marks only this beam as not
                    ' calculated. The remaining beams are still processed.
                    IsCalculated(I) = False
                End Try
            Next I
        End Sub

    End Class
End Module
End Namespace
