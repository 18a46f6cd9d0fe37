' Writes stress-check ratios of sensor-support results as text labels on a 2D plan graph.
' DrawSensorSupportResultNOTES draws one label per result through DrawSensorSupportResultNOTE, and
' the three shared Show flags choose which ratios each label lists. ResultsVisible reports whether
' any flag is set.
Imports System.Drawing
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MODdata
Imports DEEPEX2014.MODgraphDraw
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_3D_ProjectDraw
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_WallPerimeters
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Anchors3D
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MOD_punzonamento
Imports DEEPEX2014.MOD_EC7_LEM
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SteelBeamCalculator
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_SheetPiles
Imports DEEPEX2014.MOD_Diaphragms
Namespace DEEPEX2014


Module MOD_SensorSupportResultDraw
    Public Class SensorSupportResultsDraw
        ''' <summary>
        ''' These flags are shared by every drawing call; with all three False no label is drawn.
        ''' </summary>
        Public Shared ShowStressCheckMax As Boolean
        Public Shared ShowStressCheckGEO As Boolean
        Public Shared ShowStressCheckSTR As Boolean

        Public Shared Sub DrawSensorSupportResultNOTES(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFont As Font,
                                                       ByRef sl As List(Of SensorSupportResult), ByRef MyB As Brush, ByRef MyG As GraphSetting)
            If sl Is Nothing Then Exit Sub
            If sl.Count = 0 Then Exit Sub
            For Each s In sl
                DrawSensorSupportResultNOTE(g, Xo, Yo, MyFont, s, MyB, MyG)
            Next
        End Sub
        Public Shared Sub DrawSensorSupportResultNOTE(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFont As Font,
                                                       ByRef s As SensorSupportResult, ByRef MyB As Brush, ByRef MyG As GraphSetting)

            ' Builds up to three lines, one per enabled ratio, each rounded to three decimals; an
            ' empty string means no flag is set and the label is skipped.
            Dim Dummy As String = ""
            If ShowStressCheckMax Then Dummy = "RAT.MAX = " & Math.Round(s.RAT_MAX, 3) & vbNewLine
            If ShowStressCheckGEO Then Dummy &= "RAT.GEO = " & Math.Round(s.RAT_GEO, 3) & vbNewLine
            If ShowStressCheckSTR Then Dummy &= "RAT.STR = " & Math.Round(s.RAT_STR, 3) & vbNewLine
            Dim p As PointF
            If Dummy <> "" Then
                ' Model coordinates map to pixels as offsets from the graph's minimum X and
                ' maximum Y times the scales, so Y increases downward. For example, Xo 50, Xmin 0,
                ' ScaleX 10 and POS.X 3 give X = 80. POS.Z is not used.
                p.X = Xo + (s.POS.X - MyG.Xmin) * MyG.ScaleX
                p.Y = Yo + (MyG.Ymax - s.POS.Y) * MyG.ScaleY
                g.DrawString(Dummy, MyFont, MyB, p)
            End If
        End Sub
        Public Shared Function ResultsVisible() As Boolean
            If ShowStressCheckMax Then Return True
            If ShowStressCheckGEO Then Return True
            If ShowStressCheckSTR Then Return True
            Return False
        End Function

    End Class
End Module
End Namespace
