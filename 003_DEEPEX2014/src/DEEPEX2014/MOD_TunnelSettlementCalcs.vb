Namespace DEEPEX2014
Public Module MOD_TunnelSettlementCalcs
    ''' <summary>
    ''' Ground surface movements caused by tunnels at one stage: for every surface point P, X is
    ''' the section x, Y the settlement and Z the ground elevation; DXPT is the horizontal movement
    ''' at that point and ELw the water elevation there.
    ''' </summary>
    Public Class TunnelSettlementResults2D
        Public StageNumber As Integer
        Public P As New List(Of NODE)
        Public DXPT As New List(Of Double)
        Public ELw As New List(Of Double)

        ''' <summary>The results of stage MyN, or Nothing.</summary>
        Public Shared Function GetObjectForStage(ByRef L As List(Of TunnelSettlementResults2D), ByVal MyN As Integer) As TunnelSettlementResults2D
            If L Is Nothing Then Return Nothing
            For Each t As TunnelSettlementResults2D In L
                If t.StageNumber = MyN Then Return t
            Next
            Return Nothing
        End Function
        ''' <summary>Largest settlement over all stages (0 when there is none).</summary>
        Public Shared Function GetMaxDY(ByRef L As List(Of TunnelSettlementResults2D)) As Double
            Dim m As Double = 0
            If L Is Nothing Then Return m
            For Each t As TunnelSettlementResults2D In L
                For Each pt As NODE In t.P
                    m = Math.Max(m, pt.Y)
                Next
            Next
            Return m
        End Function
        ''' <summary>Settlement at x, linear between points and the end value beyond them.</summary>
        Public Function GetSettlementAtX(ByVal x As Double) As Double
            If P.Count = 0 Then Return 0
            Dim pts As List(Of NODE) = P.OrderBy(Function(q) q.X).ToList
            If x <= pts(0).X Then Return pts(0).Y
            If x >= pts(pts.Count - 1).X Then Return pts(pts.Count - 1).Y
            For i As Integer = 1 To pts.Count - 1
                If x <= pts(i).X Then
                    Dim dx As Double = pts(i).X - pts(i - 1).X
                    If dx = 0 Then Return pts(i).Y
                    Return pts(i - 1).Y + (pts(i).Y - pts(i - 1).Y) * (x - pts(i - 1).X) / dx
                End If
            Next
            Return pts(pts.Count - 1).Y
        End Function
    End Class

    ''' <summary>Stage switches for the tunnel settlement analysis.</summary>
    Public Class TunnelSettlementOptions
        Public PerformAnalysis As Boolean
        Public IncludeConsolidation As Boolean

        Public Sub SetDefault(ByVal UnitSystem As Integer)
            PerformAnalysis = False
            IncludeConsolidation = False
        End Sub
        Public Function Clone() As TunnelSettlementOptions
            Return New TunnelSettlementOptions With {.PerformAnalysis = PerformAnalysis, .IncludeConsolidation = IncludeConsolidation}
        End Function
        ''' <summary>The options hold no dimensioned values, so a change of units leaves them as they are.</summary>
        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByVal DoRound As Boolean)
        End Sub
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByVal GENNAME As String)
            w.WriteStartElement(GENNAME)
            w.WriteElementString("PerformAnalysis", CStr(PerformAnalysis))
            w.WriteElementString("IncludeConsolidation", CStr(IncludeConsolidation))
            w.WriteEndElement()
        End Sub
    End Class
End Module
End Namespace
