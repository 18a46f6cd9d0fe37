' Scales the uphill soil parameters in column MyN of each layer by a ratio that varies with
' elevation, taken from the RAT2D3D table of elevations (EL) and ratios (RATJ). Each layer is
' first clipped to the active wall span, capped at the lower of the active wall top and the ground
' surface. The ratio is then looked up with Find_VALatX, at the clipped mid-depth for most layers
' and as an average of three samples for the deepest one. A layer whose clipped span is empty, or
' whose lookup fails or gives zero, is left unchanged. The arrays are changed in place through
' ByRef.
Option Strict Off
Option Explicit On
Imports System.Math
Imports GeometryLibNet
Imports Newtonsoft.Json.Linq
Imports System.Net.Http
Imports Newtonsoft.Json
Imports System.Net.Http.Headers
Imports TriangleNet.Geometry
Imports TriangleNet.Topology
Imports DEEPEX2014.Utilities.LogLevels
Imports Microsoft.Extensions.Logging
Imports System.Windows.Documents
Imports OpenTK
Imports DeepExLinkCsharp
Imports DevExpress.XtraRichEdit.Import
Imports DevExpress.XtraEditors
Imports DevExpress.ClipboardSource.SpreadsheetML
Imports System.Windows.Media.Media3D
Imports DevExpress.Drawing

Namespace DEEPEX2014
Partial Module MOD_PARATIE

    Public Sub Paratie_AdjustUphill_For3D(ByRef MyN As Integer, ByVal MyB As Boring, ByRef MySoils As System.Collections.Generic.List(Of Soil),
                      ByRef ST As Stage, ByRef MyW As WallResults, ByRef SoilCodeIndex1 As Integer, ByRef MyI As ProjectInformation, ByRef DS As DesignSection,
                      ByRef MyCEU(,) As Double, ByRef IsClayB() As Boolean, ByRef MySUU(,) As Double, ByRef MyKPU(,) As Double, ByRef MyKAU(,) As Double,
                                      ByRef tempSKpU(,) As String, ByRef tempSKpD(,) As String, ByRef tempSKaU(,) As String, ByRef tempSKaD(,) As String, ByRef tempSSu(,) As String, ByRef tempSC(,) As String,
                                      ByRef iW As Integer, ByRef DR_Side As Integer, ByRef UseStandardizedMethod As Boolean,
                                      ByRef MyKPcvU(,) As Double, ByRef MyKAcvU(,) As Double, ByRef MyKpPKU(,) As Double, ByRef MyKaPKU(,) As Double,
                                      ByRef tempECHO As String, ByRef tempSpace As String, ByRef MyXML As MyXML_Result, ByRef RAT2D3D As Ratios2D3Darching)

        ' The ground elevation next to the wall is the first point of the right surface, or the
        ' last point of the left surface when DR_Side is zero or negative.
        Dim MyTW_Cap As Double = ST.SurfaceR(0).Y
        If DR_Side <= 0 Then MyTW_Cap = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
        Dim NLayers = MyB.Nlayers
        Dim LayerDepth(NLayers) As Double
        Dim LayerAvgThickness(NLayers) As Double
        Dim f As Integer
        Dim DP_LayerTop As Double
        Dim DP_LayerBot As Double

        ' Layer spans are clipped to the range from WallBottomActive up to WT_Cap, so parts of a
        ' layer above the ground or wall top, or below the active bottom, do not affect the ratio.
        Dim WT_Cap As Double = Min(ST.WallTopActive, MyTW_Cap)
        Dim ND = RAT2D3D.EL.GetUpperBound(0)
        Dim P_VarData(ND) As Double
        Dim Z_VarData(ND) As Double
        Dim VAL1 As Double
        For f = 0 To ND
            Z_VarData(f) = RAT2D3D.EL(f)
            P_VarData(f) = RAT2D3D.RATJ(f)
        Next f
        ' Both arrays are reversed together, so each elevation stays paired with its ratio before
        ' they are handed to Find_VALatX.
        Array.Reverse(P_VarData)
        Array.Reverse(Z_VarData)
        ' A value of -1 marks a layer as not to be scaled, and index 0 is never a layer.
        LayerAvgThickness(0) = -1
        Dim VAL2() As Double
        Dim S1 As Double
        Dim S2 As Integer
        Dim wd As Integer
        ' With a single layer, its span is the whole clipped wall span, so the ratio is read at
        ' that span's midpoint.
        If MyB.Nlayers = 1 Then
            LayerDepth(1) = 0.5 * (Min(ST.WallTopActive, MyTW_Cap) + ST.WallBottomActive)
            If Find_VALatX(Z_VarData, P_VarData, LayerDepth(1), VAL1, 0) Then
                LayerAvgThickness(1) = Max(VAL1, 0)
            Else
                LayerAvgThickness(1) = -1
            End If

        Else
            ' Layer f spans from its own EL down to the EL of layer f+1. For example, with EL
            ' values 10 and 2, WT_Cap 8 and WallBottomActive 4, the clipped span is 8 to 4 and the
            ' ratio is read at 6.
            For f = 1 To MyB.Nlayers - 1
                DP_LayerTop = MyB.MyLayers.Item(f).EL
                DP_LayerTop = Min(DP_LayerTop, WT_Cap)
                DP_LayerTop = Max(DP_LayerTop, ST.WallBottomActive)
                DP_LayerBot = Min(MyB.MyLayers.Item(f + 1).EL, WT_Cap)
                DP_LayerBot = Max(DP_LayerBot, ST.WallBottomActive)
                If DP_LayerTop > DP_LayerBot Then
                    LayerDepth(f) = 0.5 * (DP_LayerTop + DP_LayerBot)
                    If Find_VALatX(Z_VarData, P_VarData, LayerDepth(f), VAL1, 0) Then
                        LayerAvgThickness(f) = Max(VAL1, 0)
                    Else
                        LayerAvgThickness(f) = -1
                    End If
                Else
                    ' A layer lying wholly outside the active span collapses to zero thickness and
                    ' keeps its parameters.
                    LayerDepth(f) = DP_LayerTop
                    LayerAvgThickness(f) = -1
                End If
            Next f
            ' The deepest layer has no layer below it, so its bottom is the active wall bottom.
            f = NLayers
            DP_LayerTop = MyB.MyLayers.Item(f).EL
            DP_LayerTop = Min(DP_LayerTop, WT_Cap)
            DP_LayerTop = Max(DP_LayerTop, ST.WallBottomActive)
            DP_LayerBot = ST.WallBottomActive
            If DP_LayerTop > DP_LayerBot Then
                LayerDepth(f) = 0.5 * (DP_LayerTop + DP_LayerBot)
                VAL2 = New Double(2) {}
                If Find_VALatX(Z_VarData, P_VarData, DP_LayerTop, VAL1, 0) Then
                    VAL2(0) = Max(VAL1, 0)
                Else
                    VAL2(0) = -1
                End If

                If Find_VALatX(Z_VarData, P_VarData, DP_LayerBot, VAL1, 0) Then
                    VAL2(2) = Max(VAL1, 0)
                Else
                    VAL2(2) = -1
                End If

                If Find_VALatX(Z_VarData, P_VarData, LayerDepth(f), VAL1, 0) Then
                    VAL2(1) = Max(VAL1, 0)
                Else
                    VAL2(1) = -1
                End If

                ' Only positive samples count. For example, samples of 0.8, 0.6 and 0 give S1 =
                ' 1.4 and S2 = 2, so the average is 0.7.
                For wd = 0 To 2
                    If VAL2(wd) > 0 Then
                        S1 += VAL2(wd)
                        S2 += 1
                    End If
                Next wd
                If S1 > 0 Then
                    LayerAvgThickness(f) = S1 / S2
                Else
                    LayerAvgThickness(f) = -1
                End If
            Else
                LayerDepth(f) = DP_LayerTop
                LayerAvgThickness(f) = -1
            End If
        End If
        ' Cohesion is scaled by the square root of the ratio, the Su and passive terms by its
        ' reciprocal, and the active terms by the ratio itself. For a ratio of 0.64, cohesion is
        ' multiplied by 0.8, Su and Kp by 1.5625, and Ka by 0.64.
        For f = 1 To NLayers
            If LayerAvgThickness(f) > 0 Then
                MyCEU(f, MyN) *= Sqrt(LayerAvgThickness(f))
                MySUU(f, MyN) *= 1 / LayerAvgThickness(f)
                MyKPU(f, MyN) *= 1 / LayerAvgThickness(f)
                MyKAU(f, MyN) *= LayerAvgThickness(f)
                MyKPcvU(f, MyN) *= 1 / LayerAvgThickness(f)
                MyKAcvU(f, MyN) *= LayerAvgThickness(f)
                MyKpPKU(f, MyN) *= 1 / LayerAvgThickness(f)
                MyKaPKU(f, MyN) *= LayerAvgThickness(f)
            End If
        Next
    End Sub

End Module
End Namespace
