' Estimates small-strain soil stiffness for each stage and turns it into stiffness-factor
' commands. SetEratiosForAllStages drives the flow. SetForAllStages first makes sure each stage
' has settlement results. It then derives a shear strain from the maximum settlement and the wall
' height, and fills a soils-by-stages modulus array through SetSoilE. SetEratios divides each
' modulus by the soil's base E. SetNLengineSTIFFACcommands reads one stage column of those ratios
' to build commands, and only SpringType 3 soils ever get a nonzero ratio.
Imports DEEPEX2014.modSoils
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Module MOD_HSsmall
    Public Class HSsmall_Calculator
        ''' <summary>
        ''' The shear modulus decays hyperbolically with strain and is converted to Young's modulus
        ''' as 2G(1+v). When gStrain equals g70, G = Go/1.375, about 0.73 Go.
        ''' </summary>
        Function HSsmall_EatShearStrain(ByRef gStrain As Double, ByRef S As Soil) As Double
            HSsmall_EatShearStrain = S.Go / (1 + 0.375 * gStrain / S.g70)
            HSsmall_EatShearStrain = 2 * HSsmall_EatShearStrain * (1 + S.v)
        End Function
        ''' <summary>
        ''' MyN picks the stage column and Lsi maps each layer to a soil index. Layers whose ratio
        ''' is not positive are skipped, so an empty string is returned when no layer qualifies.
        ''' </summary>
        Function SetNLengineSTIFFACcommands(ByRef MyN As Integer, ByRef Lsi() As Integer, ByVal Eratios(,) As Double, ByRef MySoils As List(Of Soil), ByRef tempSPACE As String, ByRef MyB As MOD_BoringClass.Boring, ByRef LayerBaseDes As String) As String
            Dim i As Integer, LayerSoilIndex As Integer
            Dim T As MOD_PARATIE.SOIL_CHANGE
            Dim temp2 As String = "", temp1 As String = ""

            For i = 0 To Lsi.GetUpperBound(0)
                LayerSoilIndex = Lsi(i)
                If (MySoils(LayerSoilIndex).SpringType = 3 And Eratios(LayerSoilIndex, MyN) > 0.0) Then
                    T.VAL = Math.Round(Eratios(LayerSoilIndex, MyN), 5)
                    temp1 = PAR_CHANGEcommand_STIFAC(MyB, i, T, LayerBaseDes)
                    temp2 = temp2 & tempSPACE & temp1
                End If
            Next
            Return temp2
        End Function
        Sub SetEratiosForAllStages(ByRef ST As List(Of MOD_StageClass.Stage), ByRef ERatios(,) As Double, ByRef MySoils As List(Of Soil), ByRef MyW As MOD_WallResults.WallResults, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef SoilCodeIndex1 As Integer, ByRef MyWi As MOD_WallTemplate.WallInstance, ByRef P3 As Project3D_Deep)
            Dim Esoil(,) As Double
            SetForAllStages(ST, Esoil, MySoils, MyW, DS, Windex, MyB, SoilCodeIndex1, MyWi, P3)
            SetEratios(ERatios, Esoil, MySoils)
        End Sub
        Private Sub SetEratios(ByRef Eratios(,) As Double, ByRef Esoil(,) As Double, ByRef MySoils As List(Of Soil))
            Dim I As Integer, J As Integer
            Dim uS As Integer = Esoil.GetUpperBound(0)
            Dim uN As Integer = Esoil.GetUpperBound(1)
            ' ReDim zeroes the whole array, so every pair that fails the test below keeps a ratio
            ' of 0, and SetNLengineSTIFFACcommands ignores such entries.
            ReDim Eratios(uS, uN)
            For I = 0 To uS
                For J = 0 To uN
                    ' SetSoilE floors positive moduli at the soil's own E, so any stored ratio is
                    ' at least 1. The -1 markers stay 0.
                    If (Esoil(I, J) > 0.0 And MySoils(I).E > 0.0) Then
                        Eratios(I, J) = Esoil(I, J) / MySoils(I).E
                    End If
                Next
            Next
        End Sub
        Sub SetForAllStages(ByRef ST As List(Of MOD_StageClass.Stage), ByRef Esoil(,) As Double, ByRef MySoils As List(Of Soil), ByRef MyW As MOD_WallResults.WallResults, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef SoilCodeIndex1 As Integer, ByRef MyWi As MOD_WallTemplate.WallInstance, ByRef P3 As Project3D_Deep)
            Dim Ni As Integer, nSoils As Integer, N As Integer, nN As Integer
            Dim AnExtraLine As String
            Dim SoilCode As New MOD_SoilCodes.General_SoilCode
            Dim Esoil1() As Double, AlreadySET As Boolean, AlreadyClough As Boolean

            nN = ST.Count - 1
            nSoils = MySoils.Count - 1
            ' Rows are soil indices and columns are stage indices.
            ReDim Esoil(nSoils, nN)
            ReDim Esoil1(nSoils)
            For Ni = 0 To nN
                ' Settlements are computed only for stages that lack them, because SetStageEsoils
                ' reads SETTL_Max. Both flags are forced on for the call and restored afterwards.
                If (ST(Ni).SETTL_Calculated = False) Then
                    DS.Return_TempUserCode(Ni, SoilCodeIndex1, SoilCode)
                    AlreadyClough = ST(Ni).Clough_Factors
                    ST(Ni).Clough_Factors = True ' if St(Ni).SETTL.calculated = False then this need to be set to true and re-set to original value after service
                    AlreadySET = ST(Ni).SETTL_Spring_Clough
                    ST(Ni).SETTL_Spring_Clough = True ' if St(Ni).SETTL.calculated = False then this need to be set to true and re-set to original value after service
                    MOD_BasalFS.STORER_SETTLEMENTS(Ni, MyW, ST(Ni), DS.Supports, MyB, Windex, DS.ProjectInfo.UnitSystem, MySoils, SoilCode, DS, DS.UseCustomLineMode, AnExtraLine, vbTab, False, ST(Ni).MyXML, MyWi, -1, P3)
                    ST(Ni).SETTL_Spring_Clough = AlreadySET
                    ST(Ni).Clough_Factors = AlreadyClough
                End If
                ' now get STage Esoils per SOilLayer
                SetStageEsoils(ST(Ni), P3.GeneralInfo, Esoil1, MySoils)
                ' populate array for al soils 
                For N = 0 To nSoils
                    Esoil(N, Ni) = Esoil1(N)
                Next
            Next
        End Sub
        ''' <summary>
        ''' The strain is 4/3 of the maximum settlement, times ConvDX, divided by the larger of two
        ''' lengths: the active wall height, or 1.8 times the level difference between the left
        ''' surface's last point and the right surface's first point. For example, with ConvDX 1, a
        ''' settlement of 0.03, a height of 10 and a difference of 6 give 0.04/10.8 ≈ 0.0037.
        ''' </summary>
        Sub SetStageEsoils(ByRef ST As MOD_StageClass.Stage, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Esoils() As Double, ByRef MySoils As List(Of Soil))
            Dim x As Double = ST.SETTL_Max  ' instead of *1.5 use factor 4/3 = public factor 1.33333
            Dim x2 As Double = 1.3333333333333333 * x, x3
            ' BaseSuggestedThickness_ShearStrain = 1.8 * (localMaxY) or (YwT - Ywb)
            Dim localMaxX As Double = Math.Max(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y) - Math.Min(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)

            x3 = ST.WallTopActive - ST.WallBottomActive
            x = x2 * (MyI.ConvDX) / Math.Max(x3, 1.8 * localMaxX)
            ' A non-positive length overrides the quotient with a strain of 0, which SetSoilE
            ' treats as no update.
            If Math.Max(x3, 1.8 * localMaxX) <= 0.0 Then x = 0.0
            SetSoilE(Esoils, MySoils, x)
        End Sub
        Sub SetSoilE(ByRef Esoil() As Double, ByRef MySoils As List(Of Soil), ByRef gamma As Double)
            Dim I As Integer = 0
            ReDim Esoil(MySoils.Count - 1)
            ' Index 0 is never evaluated and stays 0 from the ReDim.
            For I = 1 To MySoils.Count - 1
                If (MySoils(I).SpringType = 3 And gamma > 0.0) Then
                    Esoil(I) = HSsmall_EatShearStrain(gamma, MySoils(I))
                    Esoil(I) = Math.Max(Esoil(I), MySoils(I).E)
                Else
                    ' The value -1 marks soils with no small-strain modulus.
                    Esoil(I) = -1.0
                End If
            Next
        End Sub


    End Class

End Module
End Namespace
