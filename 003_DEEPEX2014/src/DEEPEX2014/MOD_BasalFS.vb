' Computes a wall's system stiffness and its basal safety factor for an excavation stage.
' Calculate_SystemStiffness finds the largest vertical gap between the active support levels on
' the wall and the excavation base. It combines that gap with the wall's bending stiffness and the
' unit weight of water, and returns a unitless stiffness or -1. The basal routines work in two
' layers. The outer overload runs every method configured on the stage through the inner overload,
' stores each result on its method and returns the smallest. The inner overload sends one equation
' code to its matching routine.
Imports System.Math
Imports DEEPEX2014.Mod_Math


Namespace DEEPEX2014
Partial Module MOD_BasalFS

    ''' <summary>
    ''' Returns EI/(S·γw·H^4), where H is the largest vertical spacing between neighbouring levels,
    ''' or -1 when H is not positive. The working is appended to tempECHO and MyXML.
    ''' </summary>
    Public Function Calculate_SystemStiffness(ByRef MyN As Integer, ByRef MyW As Wall, ByRef SP As List(Of Support), _
                        ByRef ST As Stage, ByRef MyI As ProjectInformation, ByRef Windex As Integer, _
                        ByRef tempECHO As String, ByRef MySpaceS As String, _
                        ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep) As Double

        Dim LengthConverter As Double = 12.0
        If (MyI.UnitSystem >= 2) Then LengthConverter = MyI.ConvLD

        Dim tempVector() As Double
        Dim i As Integer

        ' The base level is the lower of two points: the last point of the left surface and the
        ' first point of the right surface.
        Dim tempN As Integer = ST.SurfaceL.GetUpperBound(0)
        Dim j As Integer
        Dim tempBase As Double = ST.SurfaceL(tempN).Y
        tempBase = Min(tempBase, ST.SurfaceR(0).Y)
        tempN = SP.Count - 1
        Dim tempNvector As Integer = -1
        ' A support adds a level only if it is active in stage MyN, is attached to this wall at
        ' its start or end, and lies strictly above the base. Supports at or below the base are
        ' dropped, so no gap is measured below it.
        For i = 0 To tempN
            If SP(i).IsActive(MyN) Then
                If SP(i).WallIndex = Windex Or SP(i).WallIndexEnd = Windex Then
                    If (SP(i).Z > tempBase) Then
                        tempNvector = tempNvector + 1
                        ReDim Preserve tempVector(tempNvector)
                        tempVector(tempNvector) = SP(i).Z
                    End If
                End If
            End If
        Next
        If (tempNvector >= 1) Then
            For i = 0 To tempNvector - 1
                For j = i + 1 To tempNvector - 1
                    If (tempVector(j) > tempVector(i)) Then
                        SwapValues(tempVector(j), tempVector(i))
                    End If
                Next j
            Next i
        End If
        Dim tempH As Double
        ' With no qualifying support, the upper level is the higher of the two surfaces, capped at
        ' the active wall top. H then becomes the full exposed height.
        If (tempNvector = -1) Then
            tempNvector = tempNvector + 1
            ReDim Preserve tempVector(tempNvector)
            tempH = Max(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)
            tempVector(tempNvector) = Min(ST.WallTopActive, tempH)
        End If
        ' The base is appended as the bottom reference level. tempNvector is at least 0 here
        ' because the block above guarantees one entry.
        If (tempNvector >= 0) Then
            tempNvector = tempNvector + 1
            ReDim Preserve tempVector(tempNvector)
            tempVector(tempNvector) = tempBase
        End If

        Dim H As Double
        Dim tempEI, tempK As Double
        ' For levels ordered 10, 4, 0 the gaps are 6 and 4, so H = 6. H starts at zero and only
        ' grows, so it stays zero when all levels coincide.
        If tempNvector >= 0 Then
            Array_Sort(tempVector, True)
            For i = 0 To tempNvector - 1
                H = Max(H, tempVector(i) - tempVector(i + 1))
            Next
        End If

        Dim tempTh, tempEw As Double
        Dim tempGw As Double = 1.0


        Dim phi As Double

        Dim tempStr As String = ""
        tempECHO = tempECHO & vbNewLine
        Call WINPARA_SetDefaultWallMaterial(MyW, Windex, tempStr, tempEw, P3.Concrete, P3.Steel, 0, P3.Timber, P3.RebarSteel)
        tempTh = PAR_GEN_WALL_TH(MyW, tempEw, MyI.UnitSystem, MyI, tempECHO, MySpaceS, False, 0, MyWi, P3, False)
        ' In unit system 1 the modulus is multiplied by 144, the number of square inches in a
        ' square foot. Other systems use the project's ConvE factor.
        If (MyI.UnitSystem = 1) Then tempEw = tempEw * 144 Else tempEw = tempEw * MyI.ConvE
        ' This is the bending stiffness of a strip of width S. For E = 1000, S = 2 and t = 0.6, EI
        ' = 1000 × 2 × 0.216 / 12 = 36.
        tempEI = tempEw * (MyW.S * tempTh ^ 3) / 12

        tempECHO = tempECHO & MySpaceS & "* Calculate EI = Emat x wall spacing x wall equiv. thick^3/12 = " & _
                        Math.Round(tempEw, 3) & " x " & Math.Round(MyW.S, 3) & " x (" & Math.Round(tempTh, 3) & ")^3 /12 = " & Math.Round(tempEI, 3) & vbNewLine

        phi = 1

        Dim tempB As Double
        Select Case MyI.UnitSystem
            Case 1 : tempB = 0.0624 '' unit weight of water, pcf
            Case 2 : tempB = 10.0 '' unit weight of water, kN/m³
            ' Unit systems 3 and above scale the SI value of 10 by the ratio of the force factors
            ' of UnitConvert entries 1 and UnitSystem - 1.
            Case Is >= 3
                tempB = 10 * UnitConvert(1).F / UnitConvert(MyI.UnitSystem - 1).F
        End Select

        If OptRecordXML Then
            MyXML.Add_SimpleEqual("Equivalent wall thickness t", "eq", Math.Round(tempTh, 3), MyI.UnitL)
            MyXML.Add_SimpleEqual("Wall material E", "wall", Math.Round(tempEw, MyI.RoundF), MyI.UnitS)
            MyXML.Add_FractionTwoByOne("EI", "wall", "s E", "mat", "", "t", "eq", "3", "12", "", "", Math.Round(tempEI, 3), " ")
            MyXML.Add_SimpleEqual("Water density " & GREEK_GAMMA, "w", Math.Round(tempB, 4), MyI.UnitS)
        End If

        If (H > 0) Then
            ' Example: EI = 81000, S = 1, γw = 10 and H = 3 give 81000 / (1 × 10 × 81) = 100.
            tempK = tempEI / (MyW.S * tempB * H ^ 4)
            tempECHO = tempECHO & MySpaceS & "* System stiffness = EI/(wall spacing x gamma water x H^4) = " & Math.Round(tempEI, 3) & "/[" & Math.Round(MyW.S, 3) & " x " & Math.Round(tempB, 3) & " x " & Math.Round(H, 3) & ")^4] = " & Math.Round(tempK, 1) & vbNewLine

            If OptRecordXML Then
                MyXML.Add_SimpleEqual("Wall spacing s", "", Math.Round(MyW.S, 3), MyI.UnitL)
                MyXML.Add_SimpleEqual("H", "supports", Math.Round(H, 3), MyI.UnitL & " (critical vertical spacing between supports).")
                MyXML.Add_FractionOneByTwo("System stiffness", "", "EI", "wall", "", "s " & GREEK_GAMMA, "w", "", "H", "supports", "4", Math.Round(tempK, 2), " (unitless).")
            End If
        Else
            ' -1 signals that no stiffness applies, because a zero H would divide by zero in the
            ' formula.
            tempK = -1
            tempECHO = tempECHO & MySpaceS & "* System stiffness is not applicable because excavation height is zero "
            MyXML.Add_SimpleText("System stiffness is not applicable because excavation height is zero.")
        End If

        Return tempK

    End Function


#Region "Basal Failures"


    ''' <summary>
    ''' Evaluates every basal method listed on the stage and writes each result into that method's
    ''' FSbasal. It returns the smallest factor, which governs.
    ''' </summary>
    Public Function Calculate_BasalFSIndex(ByRef MyN As Integer, ByRef MyW As WallResults, MyB As Boring, _
             ByRef ST As Stage, ByRef STF As Stage, ByRef MyGWT As GroundWaterStageData, _
             ByRef MyI As ProjectInformation, ByRef MySoils As List(Of Soil), _
             ByRef tempUserCode As General_SoilCode, _
             ByRef DS As DesignSection, ByRef Dbase As Double, ByRef UseCustomLineMode As Boolean, _
             ByRef tempECHO As String, _
             ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, _
             ByRef Windex As Integer, ByRef Winst As WallInstance, ByRef P3 As Project3D_Deep) As Double

        ' This large start value is replaced by the first method's result. If no methods are
        ' configured, it is returned unchanged.
        Dim tempFS As Double = 100000100120.0
        Dim i As Integer
        For i = 0 To ST.BasalFS_Methods.Count - 1
            ST.BasalFS_Methods(i).FSbasal = Calculate_BasalFSIndex(MyN, MyW, MyB, ST, STF, _
                             MyGWT, MyI, MySoils, tempUserCode, DS, Dbase, UseCustomLineMode, _
                             tempECHO, MySpaceS, OptRecordXML, MyXML, Windex, ST.BasalFS_Methods(i).BasalFS_equation, Winst, P3)
            tempFS = Min(tempFS, ST.BasalFS_Methods(i).FSbasal)
        Next


        Return tempFS

    End Function


    ''' <summary>
    ''' Sends one basal equation code to its routine: 0 is basic, 1 is the Chinese-code routine, 2
    ''' is circular slope and 3 is Prandtl. Any other code returns the default of 1.
    ''' </summary>
    Public Function Calculate_BasalFSIndex(ByRef MyN As Integer, ByRef MyW As WallResults, MyB1 As Boring, _
                 ByRef ST As Stage, ByRef STF As Stage, ByRef MyGWT As GroundWaterStageData, _
                 ByRef MyI As ProjectInformation, ByRef MySoils As List(Of Soil), _
                 ByRef tempUserCode As General_SoilCode, _
                 ByRef DS As DesignSection, ByRef Dbase As Double, ByRef UseCustomLineMode As Boolean, _
                 ByRef tempECHO As String, _
                 ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, _
                 ByRef Windex As Integer, ByRef BasalFS_Equation As Integer, ByRef Winst As WallInstance, ByRef P3 As Project3D_Deep) As Double

        Dim tempFS As Double = 1
        ' The selected routine receives tempB1, a new Boring filled by MyB1.CopyTo, instead of the
        ' caller's boring.
        Dim tempB1 As New Boring(False, False)
        Call MyB1.CopyTo(tempB1, False, False)
        Select Case BasalFS_Equation

            Case 0
                tempFS = Calculate_BasalFSIndex_Basic(MyN, MyW, tempB1, ST, STF, _
                                     MyGWT, MyI, MySoils, tempUserCode, DS, Dbase, UseCustomLineMode, _
                                     tempECHO, MySpaceS, OptRecordXML, MyXML, Winst, P3)

            Case 1
                tempFS = Calculate_BasalFSIndex_ChineseCode(MyN, MyW, tempB1, ST, STF, _
                                     MyGWT, MyI, MySoils, tempUserCode, DS, Dbase, UseCustomLineMode, _
                                     tempECHO, MySpaceS, OptRecordXML, MyXML, Winst, P3)

            Case 3
                tempFS = Calculate_BasalFSIndex_Prandtl(MyN, MyW, tempB1, ST, STF, _
                                     MyGWT, MyI, MySoils, tempUserCode, DS, Dbase, UseCustomLineMode, _
                                     tempECHO, MySpaceS, OptRecordXML, MyXML, Winst, P3)

            Case 2
                ' Unlike the other routines, the circular-slope routine takes the project as its
                ' first argument and also receives the wall index and True.
                tempFS = Calculate_BasalFSIndex_CircularSlope(P3, MyN, MyW, tempB1, ST, STF, _
                                     MyGWT, MyI, MySoils, tempUserCode, DS, Dbase, UseCustomLineMode, _
                                     tempECHO, MySpaceS, OptRecordXML, MyXML, Windex, True)

        End Select

        Return tempFS

    End Function


#End Region

End Module

End Namespace
