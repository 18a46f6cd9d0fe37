Option Strict Off
Option Explicit On

Imports System.IO.MemoryStream
Imports System.Drawing.Text
Imports System.Windows
Imports Newtonsoft.Json
Imports OpenTK.Mathematics
Imports DeepExLinkCsharp.DxDataLink
Imports Clipper2Lib
Imports System.Security.Cryptography
Imports System.Text.Json
Imports DeepEx
Imports DEEPEX2014.MOD_Explicit
Imports GMap.NET
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra
Imports netDxf
Imports System.Runtime.InteropServices
Imports NetDxf.Tables
Imports TriangleNet
Imports TriangleNet.Geometry
Imports DEEPEX2014.MOD_FindAll_SoilAt_MoveJob
Imports DEEPEX2014

Namespace DEEPEX2014
Module MOD_ToeBaseResistance

    ''' <summary>
    ''' Computes the toe tip resistance of one wall for one stage and writes each step to the
    ''' calculation report.
    ''' </summary>
    Public Class ToeBaseResistanceCalculator
        ''' <summary>
        ''' Calculates the available base resistance (tip) for a wall using the
        ''' formulation:
        '''     Ftip = a * c * A + tan(delta) * N
        ''' where:
        '''     * a          = adhesion factor of the wall (adhesionPer / 100)
        '''     * c          = soil cohesion at the wall base
        '''     * A          = effective bearing area of the wall
        '''     * N          = axial load in the wall at the base elevation
        '''     * delta      = friction angle between soil and wall (wi.BaseDeltaPercent × FR)
        '''
        ''' The result is divided by the safety factor on resisting earth loads when it differs from 1.
        ''' </summary>
        Public Function BaseResistance(ByRef MyN As Integer,
                               ByRef ST As Stage,
                               ByRef MyW As WallResults,
                               ByRef DS As DesignSection,
                               ByRef MyB As Boring,
                               ByRef Windex As Integer,
                               ByRef MySoils As List(Of Soil),
                               ByVal tempUserCode As General_SoilCode,
                               ByRef MyXML As MyXML_Result,
                               ByVal OptPasValtoStage As Boolean,
                               ByRef MyWi As WallInstance,
                               ByRef P3 As Project3D_Deep) As Double

            ' Determine the base elevation of the wall in the last active stage.
            Dim BottomWallEL As Double = ST.WallBottomActive

            ' Get soil properties at the center of the wall at the base elevation.
            MyXML.Add_SimpleText("Get soil at wall center at El. " & Math.Round(BottomWallEL, 3) & " " & DS.ProjectInfo.UnitL)

            ' Horizontal midpoint of the wall, e.g. X = 10.0 and W = 0.8 give 10.4.
            Dim X As Double = MyWi.X + MyWi.W / 2.0#
            ' Sampling 0.001 below the base puts the point strictly below the toe elevation, so
            ' the lookup does not land exactly on the base elevation.
            Dim Y As Double = BottomWallEL - 0.001
            ' Find the soil at that XY
            Dim Soil1 As Soil = ModMain.SoilAt_XYZ(
        MyN,          ' Stage index
        X,            ' X coordinate
        Y,            ' Y coordinate
        DS,           ' DesignSection
        MyB,          ' Boring with Layers
        MySoils,      ' ALL soils
        tempUserCode,
        True,
        DS.UseCustomLineMode,
        False,
        False,
        P3.Slabs, P3)

            ' Qc is only filled when ST.UseWallAxial is set and otherwise stays Nothing.
            Dim Qc() As Double
            ' Obtain axial loads along the wall height.
            If ST.UseWallAxial Then
                Calc_AxialWallLoadBase(MyN, DS, Windex, Qc, ST.UseWallAxial,
                               P3.WallSections, P3.Steel, P3.Concrete, P3.RebarSteel, P3)
            End If

            ' Determine the effective bearing area of the wall.
            Dim A_Lambda As Double
            Dim PS As New PileSetting(DS.ProjectInfo.UnitSystem)
            With PS
                A_Lambda = .WallEffective_BearingArea(DS.GetWallSection(Windex, P3), DS.ProjectInfo, False, False, Nothing)
                MyXML.Add_SimpleEqual("Base wall area = A", "tip",
                              Math.Round(A_Lambda, DS.ProjectInfo.RoundA), DS.ProjectInfo.UnitL & "^2")
            End With

            ' i1 indexes the result elevations at the base, so P(i1, MyN) is the axial load at the
            ' toe for stage MyN.
            Dim i1 As Integer = Find_iAtEL(MyW.RES.EL, BottomWallEL)
            ' True for IsRAD means Soil1.FR is taken as radians, so no degree conversion is
            ' applied.
            Dim Toe_TipResist = AvailableBaseRes(MyW.RES.P(i1, MyN), A_Lambda, Soil1.FR, True, MyWi, Soil1.c, MyXML, DS.ProjectInfo)

            With MyXML
                .Add_SimpleEqual("Tip resistance F", "tip", Math.Round(Toe_TipResist, DS.ProjectInfo.RoundF),
                             DS.ProjectInfo.UnitF & " per " & Math.Round(MyW.S, 3) & DS.ProjectInfo.UnitL & " of wall")
            End With
            ' The division only happens when F_RES is not 1, which also keeps the extra report
            ' lines out. For example, F = 120 with FS = 1.5 gives 80.
            If tempUserCode.S(0).F_RES <> 1 Then
                Toe_TipResist *= (1 / tempUserCode.S(0).F_RES)
                With MyXML
                    .Add_SimpleEqual("Divide with safety factor on resisting earth loads FS", "RES.EARTH", Math.Round(tempUserCode.S(0).F_RES, 3), " due to specified load combination.")
                    .Add_TwoParameterFraction("Tip resistance F", "tip", "F", "tip", "FS", "RES.EARTH",
                        Math.Round(Toe_TipResist, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " per " & Math.Round(MyW.S, 3) & DS.ProjectInfo.UnitL & " of wall")
                End With

            End If
            ' Only when requested is the value stored on the stage; otherwise ST.Toe_TipResist
            ' keeps whatever it held before.
            If OptPasValtoStage Then
                ST.Toe_TipResist = Toe_TipResist
            End If

            ' The returned value already includes the safety factor division when F_RES differs
            ' from 1.
            Return Toe_TipResist
        End Function


        ''' <summary>
        ''' Calculates the available base resistance (tip) using the formulation:
        '''     Ftip = a * c * A + tan(delta) * N
        ''' where:
        '''     * a          = adhesion factor of the wall (adhesionPer / 100)
        '''     * c          = soil cohesion at the wall base
        '''     * A          = wall area
        '''     * N          = positive axial load in the wall
        '''     * delta      = friction angle between soil and wall (wi.BaseDeltaPercent × FR)
        ''' Each step is written to the XML calculation report.
        ''' </summary>
        Public Function AvailableBaseRes(ByRef N As Double,
                                     ByRef Area1 As Double,
                                     ByRef FR As Double,
                                     ByRef IsRAD As Boolean,
                                     ByRef MyW As WallInstance,
                                     ByRef c As Double,
                                     ByRef MyXML As MyXML_Result,
                                     ByRef MyI As ProjectInformation) As Double

            ' If the wall is in tension, no tip resistance is available.
            If N <= 0 Then
                MyXML.Add_SimpleText("Wall is in tension, tip resistance ignored.")
                ' N = 0 also counts as tension, so the cohesion term is dropped as well and
                ' nothing further is logged.
                Return 0
            End If

            ' Calculate the friction angle delta in radians.
            Dim delta As Double
            If IsRAD = True Then
                delta = FR
            Else
                ' Degrees to radians, e.g. 30 becomes 0.5236.
                delta = FR * (Math.PI / 180.0)
            End If
            ' From here on delta holds tan of the reduced angle, not the angle itself. For
            ' example, FR = 30° with BaseDeltaPercent = 67 gives 20.1° and tan ≈ 0.366.
            delta = Math.Tan(MyW.BaseDeltaPercent / 100.0 * delta)
            With MyXML
                .Add_TwoParameterMultiply("tan(" & GREEK_DELTA & ")", "", "tan(" & Math.Round(MyW.BaseDeltaPercent / 100, 3), "", GREEK_PHI & ")", "", Math.Round(delta, 3), " ")
            End With
            ' Record the axial load used in the calculation
            With MyXML
                .Add_SimpleEqual("Axial load N", "ax",
                            Math.Round(N, MyI.RoundF),
                            " per spacing of " & Math.Round(MyW.S(), 3))
            End With
            ' Compute the available tip resistance.
            ' Note: The formula uses wi.adhesionPer as a factor multiplying the cohesion and the wall area.
            Dim Toe_TipResist As Double = c * Area1 * MyW.adhesionPer / 100.0 + N * delta

            ' Log the final resistance calculation.
            With MyXML
                ' Worked case: c = 20, A = 0.5 and adhesionPer = 50 give 5. N = 100 with tan =
                ' 0.366 gives 36.6, for a total of 41.6.
                .Add_TwoParameterAdd(
                "Available Tip R", "x",
                Math.Round((MyW.adhesionPer / 100.0), 3) & " c A", "tip",
                "tan(" & GREEK_DELTA & ") N", "ax",
                Math.Round(Toe_TipResist, MyI.RoundF),
                " per spacing of " & Math.Round(MyW.S(), 3))
            End With

            ' This value is unfactored; BaseResistance applies the safety factor afterwards.
            Return Toe_TipResist

        End Function
    End Class

End Module
End Namespace
