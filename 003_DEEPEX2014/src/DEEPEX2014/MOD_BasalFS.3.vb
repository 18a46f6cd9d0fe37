' Adjusts Clough-method wall displacement estimates for each construction stage with
' multiplicative correction factors, and draws a stage summary of basal stability and predicted
' movement. CLOUGH_MOD_ALLstages drives the stage loop. For each active stage, Calculate_CloughDX
' first stores the base DX_Clough and DX_CloughP on the Stage. CLOUGH_MOD_Factors then derives the
' prestress, width, modulus, strut-stiffness and permanent-support factors through the Clough_*
' helpers, stores each on the Stage as SETTL_*, and scales both displacements by their product.
' DrawBasalFSsummary reads those Stage fields afterwards to pick the governing stages, and most
' steps can echo their inputs and results into a MyXML_Result report.
Imports System.Math
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double

Namespace DEEPEX2014
Partial Module MOD_BasalFS


    ''' <summary>
    ''' Builds a seven-row, three-column string table from the stage results and draws it at MyXo,
    ''' MyYo. Row 0 holds the lowest basal FS, rows 1-3 the largest DX_Clough with its stiffness and
    ''' FS_Clouph, and rows 4-6 the same for DX_CloughP.
    ''' </summary>
    Public Sub DrawBasalFSsummary(ByRef g As Graphics,
                                    ByRef MyXo As Integer, ByRef MyYo As Integer,
                                    ByRef ST As List(Of Stage),
                                    ByRef MyI As ProjectInformation,
                                    ByVal tempTittlADD As String,
                                    ByVal MyFontTitle As Font, ByVal MyFontCells As Font)

        Dim i As Integer
        Dim MyFSs(,) As String
        ' Starts far above any usual factor of safety, so the first calculated stage replaces it;
        ' a stage whose FS is above this value is never picked.
        Dim MinFS As Double = 10000000000.0
        Dim MinFSstage As Integer = -1

        ' MaxDX starts at 0, so only a positive DX_Clough can be chosen, while MaxDXP starts at
        ' -1, so a zero DX_CloughP still qualifies.
        Dim MaxDX As Double = 0
        Dim MaxDXstage As Integer = -1
        Dim MaxDXP As Double = -1
        Dim MaxDxPstage As Integer = -1

        Dim DxMax_Stiff As Double = -1
        Dim DxPMAX_Stiff As Double = -1
        Dim DxMax_FSbasal As Double = -1
        Dim DxPMAX_FSbasal As Double = -1

        ' Strict comparisons keep the earliest stage on ties. The stiffness and FS_Clouph captured
        ' with each maximum come from that same stage, so the stiffness and FSbasal rows describe
        ' the stage that set the maximum.
        For i = 0 To ST.Count - 1
            If ST(i).FS_BasalIsCalculated = True Then
                If ST(i).FS_BasalStability < MinFS Then
                    MinFSstage = i
                    MinFS = ST(i).FS_BasalStability
                End If
            End If

            If ST(i).Clough_IsCalculated = True Then
                If ST(i).DX_Clough > MaxDX Then
                    MaxDXstage = i
                    MaxDX = ST(i).DX_Clough
                    DxMax_Stiff = ST(i).EI_Stiff
                    DxMax_FSbasal = ST(i).FS_Clouph
                End If
                If ST(i).DX_CloughP > MaxDXP Then
                    MaxDxPstage = i
                    MaxDXP = ST(i).DX_CloughP
                    DxPMAX_Stiff = ST(i).EI_Stiff
                    DxPMAX_FSbasal = ST(i).FS_Clouph
                End If
            End If
        Next

        ' Every data cell is first set to N/C below, so a quantity with no qualifying stage still
        ' prints.
        ReDim MyFSs(6, 2)
        '0=col title; 1=col header2; 2=col data
        MyFSs(0, 0) = "1. FSmin"
        MyFSs(1, 0) = "2. DxMax (" & MyI.UnitD & ")"
        MyFSs(2, 0) = "2. Stiffness"
        MyFSs(3, 0) = "2. FSbasal"
        MyFSs(4, 0) = "3. Dx/H (%)"
        MyFSs(5, 0) = "3. Stiffness"
        MyFSs(6, 0) = "3. FSbasal"

        MyFSs(1, 1) = "@ stage "
        MyFSs(2, 1) = "@ DxMax"
        MyFSs(3, 1) = "@ DxMax"
        MyFSs(4, 1) = "@ stage "
        MyFSs(5, 1) = "@ Dx/H max"
        MyFSs(6, 1) = "@ Dx/H max"

        For i = 0 To MyFSs.GetUpperBound(0)
            MyFSs(i, 2) = "N/C"
        Next

        MyFSs(0, 1) = "@ stage "

        ' A stage index of -1 means no stage qualified. Otherwise the index is appended to the
        ' header and the rounded value, converted implicitly to String, replaces N/C.
        If MinFSstage >= 0 Then
            MyFSs(0, 1) &= MinFSstage
            MyFSs(0, 2) = Math.Round(MinFS, 3)
        End If

        If MaxDXstage >= 0 Then
            MyFSs(1, 1) &= MaxDXstage
            MyFSs(1, 2) = Math.Round(MaxDX, 3)
            MyFSs(2, 2) = Math.Round(DxMax_Stiff, 1)
            MyFSs(3, 2) = Math.Round(DxMax_FSbasal, 3)
        End If

        If MaxDxPstage >= 0 Then
            MyFSs(4, 1) &= MaxDxPstage
            MyFSs(4, 2) = Math.Round(MaxDXP, 3)
            ' Stiffness is rounded to three decimals here but to one decimal in the DxMax row.
            MyFSs(5, 2) = Math.Round(DxPMAX_Stiff, 3)
            MyFSs(6, 2) = Math.Round(DxPMAX_FSbasal, 3)
        End If


        ' Any drawing failure is swallowed, so the caller gets neither a table nor an error.
        Try
            Call DrawTableGR(g, True, 2, 2, 1, MyXo, MyYo, MyFSs, True,
                             "Summary of Basal Stability & Predicted Wall Movements According to Clough 1989 Method " & tempTittlADD, 10, 660, MyFontTitle, MyFontCells, False)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns exp(-m/(60 + 4 SR)), where m is the total horizontal prestress of supports on wall
    ''' WINDEX as a percentage of their total horizontal reaction at stage MyN. Example: prestress
    ''' 50 and reactions 200 give m = 25; with SR = 10 the divisor is 100, so the factor is
    ''' exp(-0.25) ≈ 0.779.
    ''' </summary>
    Public Function CLOUGH_Apl(ByVal MyN As Integer,
                               ByRef MyW As WallResults,
                               ByRef SP As List(Of Support),
                               ByRef WINDEX As Integer,
                               ByRef SR As Double,
                               ByRef DS As DesignSection,
                               ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result) As Double

        Dim i As Integer
        Dim sp1 As Integer
        Dim x As Double = 1.0
        Dim sumRES As Double
        Dim sumPRE As Double
        Dim m As Double
        Dim nStages As Integer

        ' With no supports the factor is neutral.
        If SP.Count = 0 Then Return 1

        Try
            nStages = SP(0).IsActive.GetUpperBound(0)

            'calculate pre-loading ratio (m)
            For i = 0 To SP.Count - 1
                ' A support counts if either of its ends is attached to this wall and it is active
                ' at the current stage.
                If (SP(i).WallIndex = WINDEX Or SP(i).WallIndexEnd = WINDEX) Then
                    If SP(i).IsActive(MyN) = True Then
                        'check if there is any prestress
                        For sp1 = 0 To MyN
                            If SP(i).IsPrestressed(sp1) = True Then
                                sumPRE += Math.Abs(SP(i).Prestress(sp1) * Cos(SP(i).Angle * PI / 180.0))
                                Exit For
                            End If
                        Next
                        ' Without a right wall the single reaction Fx is used; with one, the
                        ' reaction at whichever end attaches to this wall is taken.
                        If DS.UseRightWall = False Then
                            sumRES += Math.Abs(SP(i).Fx(MyN) * Cos(SP(i).Angle * PI / 180.0))
                        Else
                            If SP(i).WallIndex = WINDEX Then 'start of support applied to this wall
                                sumRES += Math.Abs(SP(i).FxST(MyN) * Cos(SP(i).Angle * PI / 180.0))
                            Else 'end of support applied to this wall
                                sumRES += Math.Abs(SP(i).FxEND(MyN) * Cos(SP(i).Angle * PI / 180.0))
                            End If
                        End If
                    End If
                End If
            Next

            ' With no horizontal reaction the factor stays 1 and nothing is recorded, which also
            ' avoids a division by zero.
            If sumRES > 0.0 Then
                m = 100.0 * sumPRE / sumRES
                x = Math.Exp((-m) / (60.0 + 4.0 * SR))

                If OptRecordXML = True Then
                    MyXML.Add_SimpleText("Calculate factor for support prestress:")
                    MyXML.Add_SimpleEqual("Total prestress force P", "h.prestress", Math.Round(sumPRE, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                    MyXML.Add_SimpleEqual("Total horizontal support reactions R", "h.supports", Math.Round(sumRES, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                    MyXML.Add_TwoParameterFraction("Support prestress ratio m", "", "100 P", "h.prestress", "R", "h.supports", Math.Round(m, 2), "%")

                    MyXML.Add_TwoParameterFraction("n", "", "PL", "", "60 + 4 SR", "", Math.Round(m / (60.0 + 4 * SR), 3), "")
                    MyXML.Add_TwoParameterMultiply("Prestress factor A", "pl", "", "", "e", "-n", Math.Round(x, 3), " ")
                End If
            End If

        Catch ex As Exception

        End Try

        ' An exception anywhere above returns x as it stood, normally the neutral 1.
        Return x

    End Function

    ''' <summary>
    ''' Width factor 0.75 + H/(4B); B = 20 and H = 10 give 0.75 + 10/80 = 0.875. A width or depth
    ''' that is not positive returns 1 and records nothing.
    ''' </summary>
    Public Function Clough_Ab(ByRef B As Double, ByRef H As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
        Dim x As Double = 1

        If B > 0 And H > 0 Then
            x = 0.75 + H / (4.0 * B)

            If OptRecordXML = True Then
                MyXML.Add_SimpleEqual("Excavation width B", "width", Math.Round(B, 3), MyI.UnitL)
                MyXML.Add_OneParameterMergeTwoParameterFraction("Excavation width factor A", "b", "0.75", "", "+", "H", "exc", "4 B", "width", Math.Round(x, 3), "")
            End If

        End If

        Return x
    End Function

    ''' <summary>
    ''' Converts the averaged reloading modulus to MPa with cU and returns 6.67·E^(-2/3), so stiffer
    ''' soil gives a smaller factor; E = 50 MPa gives 6.67/13.57 ≈ 0.49. The caller below passes
    ''' only a positive modulus, since zero would make the power infinite.
    ''' </summary>
    Public Function Clough_Am(ByRef Eur As Double, ByVal MyU As Integer, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
        Dim x As Double
        ' cU is the factor to MPa. It is 0.001 unless MyU is 1, or above 2, in which case the
        ' UnitConvert entry for MyU - 1 times 0.001 supplies it.
        Dim cU As Double = 0.001

        If MyU = 1 Then cU = 1 / (21 * 1.0)
        If MyU > 2 Then
            cU = UnitConvert(MyU - 1).S
            cU *= 0.001
        End If


        x = 6.67 * (Eur * cU) ^ (-2.0 / 3.0)


        If OptRecordXML = True Then
            MyXML.Add_SimpleEqual("Average soil reloading modulus E", "ur", Math.Round(Eur, MyI.RoundF), MyI.UnitS)

            MyXML.Add_SimpleEqual("E", "ur.MPa", Math.Round(Eur * cU, 4), " MPa")

            MyXML.Add_TwoParameterMultiplyLastParenthesesPower("Soil modulus modification factor A", "m", "6.67", "", "", "", "", "", "E", "ur.MPa", Math.Round(-2.0 / 3.0, 4), Math.Round(x, 3), " ")

        End If

        Return x
    End Function

    ''' <summary>
    ''' Strut-stiffness factor that falls from 1.3 at Sr = 0 toward 0.7 as Sr grows; Sr = 200 gives
    ''' 0.7 + 0.3·(0.819 + 0.368) ≈ 1.056.
    ''' </summary>
    Public Function Clough_As(ByRef Sr As Double) As Double
        Dim x As Double = 1

        x = 0.7 + 0.3 * (Math.Exp(-Sr / 1000.0) + Math.Exp(-Sr / 200.0))

        Return x
    End Function

    ''' <summary>
    ''' When SPremoved is true, returns 1 - n1/(3000/SR^0.3 + n1) with n1 = Eur/Pa, which lies
    ''' between 0 and 1 for positive inputs; otherwise it returns 1. Example: Eur = 10000 and Pa =
    ''' 100 give n1 = 100, and SR = 1000 gives 3000/7.94 ≈ 377.7, so the factor is 1 - 100/477.7 ≈
    ''' 0.79.
    ''' </summary>
    Public Function Clough_Acs(ByVal Eur As Double, ByVal Pa As Double, ByVal SR As Double, ByVal SPremoved As Boolean, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
        Dim x As Double = 1
        Dim n1 As Double

        If SPremoved = True Then
            n1 = Eur / Pa
            x = 1.0 - Eur / Pa / (3000.0 / SR ^ 0.3 + Eur / Pa)

            If OptRecordXML = True Then
                MyXML.Add_SimpleEqual("Atmospheric pressure P", "a", Math.Round(Pa, 3), MyI.UnitS)
                MyXML.Add_SimpleEqual("Reloading soil modulus E", "ur", Math.Round(Eur, 3), MyI.UnitS)
                MyXML.Add_TwoParameterFraction("n1", "", "E", "ur", "P", "a", Math.Round(n1, 3), "")
                MyXML.Add_TwoParameterFractionExtended("d", "1", "3000", "", "", "SR", "", "0.3", Math.Round(3000.0 / SR ^ 0.3, 3), "")
                MyXML.Add_OneParameterMergeTwoParameterFraction("Supports removed factor A", "cs", "1", "", "-", "n1", "", "d1 + n1", "", Math.Round(x, 3), "")
            End If

        End If

        Return x
    End Function

    ''' <summary>
    ''' Computes the five correction factors for one stage, stores each on the stage, and multiplies
    ''' DX_Clough and DX_CloughP by their product in place. It relies on those fields holding the
    ''' base estimate from Calculate_CloughDX, so calling it again for the same stage would apply
    ''' the factors twice.
    ''' </summary>
    Public Sub CLOUGH_MOD_Factors(ByVal MyN As Integer,
                                  ByRef MyW As WallResults,
                                  ByRef ST As Stage,
                                  ByRef SP As List(Of Support),
                                  ByVal MyB As Boring,
                                  ByVal Windex As Integer, ByVal MyU As Integer,
                                  ByRef MySoils As List(Of Soil),
                                  ByRef tempUserCode As General_SoilCode,
                                  ByRef DS As DesignSection,
                                  ByRef UseCustomLineMode As Boolean,
                                  ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result,
                                    ByRef MyWinst As WallInstance,
                                    ByRef P3 As Project3D_Deep)

        Dim i, j, k, l, n, findEL As Integer
        Dim tempSptEL() As Double
        Dim newSpta As Double
        Dim MaxSpta As Double
        Dim Wrel As Double
        Dim H, B As Double
        Dim EI, AVGdst, ZbaseEx, ZbaseEn As Double

        Dim sumRight As Double
        Dim tRight As Double
        Dim Acs As Double = 1

        Dim tempMySoil As Soil

        Dim MyTempAMod, MyT1 As Double
        Dim MyAcc, MySm, MySn As Double
        Dim tempZA As Double


        ' Soil is sampled at the wall's x, or at the right surface's first x when the left side is
        ' the lower side.
        tempZA = MyW.RES.x
        If ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y < ST.SurfaceR(0).Y Then tempZA = ST.SurfaceR(0).X

        ' In custom line mode an equivalent boring is generated at that x before any soil lookup
        ' below.
        If UseCustomLineMode = True Then
            Call DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, tempZA, DS, MyB, MySoils, P3)
        End If

        MyAcc = 1.0


        'ground surface elevations
        Dim SAMPLE_L As Double = ST.WallTopActive
        findEL = ST.SurfaceL.GetUpperBound(0)
        ' Zgs is the lower of the two ground levels next to the wall.
        Dim Zgs As Double = ST.SurfaceL(findEL).Y
        Zgs = Min(Zgs, ST.SurfaceR(0).Y)
        'Find depth of wall
        findEL = SP.Count - 1
        Dim spti As Integer = -1
        If findEL >= 0 Then
            For i = 0 To findEL
                If SP(i).IsActive(MyN) = True Then
                    If SP(i).WallIndex = Windex Or SP(i).WallIndexEnd = Windex Then
                        If SP(i).Z > Zgs Then
                            spti += 1
                            ReDim Preserve tempSptEL(spti)
                            tempSptEL(spti) = SP(i).Z
                        End If
                    End If
                End If
            Next
            'sort
            If spti >= 1 Then
                For i = 0 To spti - 1
                    For j = i + 1 To spti
                        If tempSptEL(j) > tempSptEL(i) Then SwapValues(tempSptEL(j), tempSptEL(i))
                    Next
                Next
            End If
        End If
        ' With no support above Zgs, the lower of the active wall top and the higher ground level
        ' is used as the top of the span.
        If spti = -1 Then
            spti += 1
            ReDim Preserve tempSptEL(spti)
            Dim tempE As Double = Math.Max(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)
            tempSptEL(spti) = Math.Min(SAMPLE_L, tempE)
        End If
        ' Zgs is always appended last, so the list runs from the top down to the lower ground
        ' level; spti is never -1 here, so this check and the next always pass.
        If spti >= 0 Then
            spti += 1
            ReDim Preserve tempSptEL(spti)
            tempSptEL(spti) = Zgs
        End If
        ' ZbaseEx is the largest vertical gap between consecutive entries; supports at 10 and 4
        ' with Zgs = 2 give gaps 6 and 2, so ZbaseEx = 6.
        If spti >= 0 Then
            For i = 0 To spti - 1
                ZbaseEx = Math.Max(ZbaseEx, tempSptEL(i) - tempSptEL(i + 1))
            Next
        End If


        'Apl
        EI = ST.EI_Stiff
        'Ab
        findEL = ST.SurfaceL.GetUpperBound(0)
        ' H is the level difference across the wall, and AVGdst is the higher of the two ground
        ' levels.
        H = Math.Abs(ST.SurfaceL(findEL).Y - ST.SurfaceR(0).Y)
        AVGdst = Math.Max(ST.SurfaceL(findEL).Y, ST.SurfaceR(0).Y)
        ' B runs from the wall instance's X + W to the end of the right surface or, when the left
        ' side is lower, from the left surface start to the wall's x.
        B = ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X - MyWinst.X - MyWinst.W
        If ST.SurfaceL(findEL).Y < ST.SurfaceR(0).Y Then B = MyW.RES.x - ST.SurfaceL(0).X

        ' With a single wall the distance is doubled. With a right wall, wall 0 doubles only the
        ' left-side distance, wall 1 only the right-side one, and other indices keep the value
        ' above.
        If DS.UseRightWall = False Then
            B = B * 2.0
        Else
            Select Case Windex
                Case 0
                    B = ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X - MyWinst.X - MyWinst.W
                    If ST.SurfaceL(findEL).Y < ST.SurfaceR(0).Y Then B = 2.0 * (MyW.RES.x - ST.SurfaceL(0).X)

                Case 1
                    B = 2 * (ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X - MyW.RES.x - MyWinst.W)
                    If ST.SurfaceL(findEL).Y < ST.SurfaceR(0).Y Then B = MyW.RES.x - ST.SurfaceL(0).X

            End Select
        End If

        Dim MyAs As Double = 1
        Dim MyAcs As Double = 1

        Dim MyAb As Double = 1
        Dim MyAm As Double = 1

        If OptRecordXML = True Then
            MyXML.Add_SimpleText("Apply corrections to Clouph estimates according to Boone for stage: " & ST.Name)
        End If


        'Apl
        MyAcc = CLOUGH_Apl(MyN, MyW, SP, Windex, EI, DS, OptRecordXML, MyXML)
        ' The stage stiffness EI was passed as SR in the prestress exponent.
        ST.SETTL_Apl = MyAcc

        'Ab
        MyAb = Clough_Ab(B, H, OptRecordXML, MyXML, P3.GeneralInfo)
        ST.SETTL_Ab = MyAb

        'Am
        MyTempAMod = 1.0
        'find ground surface Eur at excavation (from integration of soil modulus with depth) & average
        tRight = 0
        sumRight = 0
        ' Averages E times rEur of the soil at each wall result node, from the node found for the
        ' higher ground level down to the last node.
        findEL = Find_iAtEL(MyW, AVGdst)

        For i = findEL To MyW.SpLI.GetUpperBound(0)
            tempMySoil = ModMain.SoilAt_XYZ(MyN, tempZA, MyW.RES.EL(i), ST, MyB, MyWinst, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0.0)
            MySm = tempMySoil.E * tempMySoil.rEur
            sumRight += MySm
        Next

        ' If that range is a single node or the sum is not positive, Am stays 1; sumRight, divided
        ' into an average when the check passes, is reused below for Acs.
        If findEL < MyW.SpLI.GetUpperBound(0) And sumRight > 0 Then
            sumRight = sumRight / (MyW.SpLI.GetUpperBound(0) - findEL + 1)
            MyT1 = Clough_Am(sumRight, MyU, OptRecordXML, MyXML, P3.GeneralInfo)
            MyTempAMod = MyT1
        End If

        MyAm = MyTempAMod
        ST.SETTL_Am = MyAm

        'As 
        Try
            MyAs = 1.0
            ' ZbaseEx, the largest unsupported span, feeds the equivalent strut stiffness; a
            ' result that is not positive, or any exception, leaves As at 1.
            MaxSpta = STORER_EquivalentStrutStiffness(MyN, SP, P3.Struts, ST, DS.ProjectInfo, DS.Staging(Windex).Water, Windex, ZbaseEx, OptRecordXML, MyXML)

            If MaxSpta > 0 Then
                MyAs = Clough_As(MaxSpta)
            End If

        Catch ex As Exception

        End Try

        ST.SETTL_As = MyAs

        'Acs
        'Přepokládá rapidní odtlačení vzpěr od pažící konstrukce, v případě, že předepnutá konstrukce je vybudována trvalá, je nutné součinitel As uvažovat.
        Dim tempTransfUnit As Double

        tempTransfUnit = 101.325 / 47.9 'atmospheric pressure
        If MyU = 2 Then tempTransfUnit = 101.325 'in SI, kN/sqm

        ' For MyU of 2 and above, the pressure is rescaled by the ratio of UnitConvert(1).S to
        ' UnitConvert(MyU - 1).S so it matches the modulus units.
        If MyU >= 2 Then
            tempTransfUnit *= UnitConvert(1).S
            tempTransfUnit /= UnitConvert(MyU - 1).S
        End If


        Try
            MyAcs = 1
            ' Acs applies only when the section has supports and the stage marks them permanent;
            ' the averaged modulus and the stage EI supply n1 and the SR term.
            If DS.Supports.Count > 0 Then
                If ST.SETTL_SupportsArePermanent = True Then
                    MyAcs = Clough_Acs(sumRight, tempTransfUnit, EI, True, OptRecordXML, MyXML, P3.GeneralInfo)
                End If

            End If

        Catch ex As Exception

        End Try

        ST.SETTL_Acs = MyAcs

        'Display summary
        Dim MyFormula(5) As String

        ' The formula strings are built whether or not recording is on.
        MyFormula(0) = MyXML.Return_OneParameter(Mod_Math.GREEK_DELTA, "max.Clouph", "")
        MyFormula(1) = MyXML.Return_OneParameter("A", "pl", "")
        MyFormula(2) = MyXML.Return_OneParameter("A", "b", "")
        MyFormula(3) = MyXML.Return_OneParameter("A", "m", "")
        MyFormula(4) = MyXML.Return_OneParameter("A", "s1", "")
        MyFormula(5) = MyXML.Return_OneParameter("A", "cs", "")

        If OptRecordXML = True Then
            MyXML.Add_SimpleEqual(Mod_Math.GREEK_DELTA, "max.Clouph", Math.Round(ST.DX_Clough, P3.GeneralInfo.RoundDX), P3.GeneralInfo.UnitD)
        End If

        ' Both the absolute and the percentage-of-depth estimates are scaled by the same product;
        ' factors 0.779, 0.875, 0.491, 1.056 and 1 give about 0.353, so 50 becomes about 17.7.
        ST.DX_Clough *= (MyAcc * MyAb * MyAm * MyAs * MyAcs)
        ST.DX_CloughP *= (MyAcc * MyAb * MyAm * MyAs * MyAcs)

        If OptRecordXML = True Then
            MyXML.Add_GenericEquations("Modified estimated " & Mod_Math.GREEK_DELTA, "h.max", MyFormula, Math.Round(ST.DX_Clough, P3.GeneralInfo.RoundDX), P3.GeneralInfo.UnitD)

            ' Slot 0 is replaced with the percentage symbol so the same factor list serves the
            ' second equation.
            MyFormula(0) = MyXML.Return_OneParameter(Mod_Math.GREEK_DELTA, "max.Clouph.%", "")
            MyXML.Add_GenericEquations("Modified estimated " & Mod_Math.GREEK_DELTA, "h.max.%", MyFormula, Math.Round(ST.DX_CloughP, 2), "% of Hexcavation")

        End If

    End Sub

    ''' <summary>
    ''' Runs the Clough estimate and, when enabled, the correction factors for each stage of wall
    ''' Windex, appending each calculation's message to tempECHO.
    ''' </summary>
    Public Sub CLOUGH_MOD_ALLstages(ByRef MyW As WallResults,
                                    ByRef ST As List(Of Stage),
                                    ByRef SP As List(Of Support),
                                    ByRef MyB As Boring,
                                    ByVal Windex As Integer, ByVal MyU As Integer,
                                    ByRef MySoils As List(Of Soil),
                                    ByRef tempUserCode As General_SoilCode,
                                    ByRef DS As DesignSection,
                                    ByRef UseCustomLineMode As Boolean,
                                    ByRef tempECHO As String, ByRef MySpaceS As String,
                                    ByRef OptRecordXML As Boolean,
                                    ByRef Winst As WallInstance,
                                    ByRef Wsec As Wall,
                                    ByRef MyScratch As ScratchWriter,
                                    ByRef P3 As Project3D_Deep)

        Dim cStage As Integer

        For cStage = 0 To ST.Count - 1
            ' A skipped stage has FS_BasalIsCalculated cleared, so the summary table ignores its
            ' basal FS.
            If ST(cStage).Clough_Calculate = True And ST(cStage).AnyWallIsActive Then
                'REPEATED CODES TO RETAIN OLD LEGACY CALCULATIONS (UP to Release>=16.5)

                Try

                    If ST(cStage).Clough_Calculate = True Then
                        ModMain.Calc_Message = "Wall " & Windex & ": Clough System stiffness calculations, stage= " & cStage & vbCrLf
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & ModMain.Calc_Message)
                        Dim tempMsg As String

                        ' The base estimate takes its staging from DS.Staging(0) and the water
                        ' table for this wall and stage; any failure here is swallowed.
                        Call Calculate_CloughDX(cStage, MyW, ST(cStage), DS.Staging(0).S(cStage), DS.Water(Windex, cStage), MyB, SP, DS.ProjectInfo, Windex, MySoils, tempUserCode,
                                                DS, UseCustomLineMode, tempMsg, MySpaceS, OptRecordXML, ST(cStage).MyXML, Winst, Wsec, P3)
                        tempECHO &= tempMsg & vbCrLf


                    End If
                Catch ex As Exception

                End Try


                ' The factors run even if the base calculation threw, scaling whatever DX values
                ' the stage then holds.
                If ST(cStage).Clough_Factors = True Then Call CLOUGH_MOD_Factors(cStage, MyW, ST(cStage), SP, MyB, Windex, MyU, MySoils, tempUserCode, DS, UseCustomLineMode, OptRecordXML, ST(cStage).MyXML,
                                                                                 Winst, P3)

            Else
                ST(cStage).FS_BasalIsCalculated = False
            End If
        Next

    End Sub

End Module
End Namespace
