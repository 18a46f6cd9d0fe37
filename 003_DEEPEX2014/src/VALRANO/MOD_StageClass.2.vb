' Copies a Stage's surface lines, pressure profiles and groundwater settings into another Stage,
' and writes Stage lists to XML and reads them back. CopyStage_Surfaces calls CopyStage_Surface
' first, then copies the pressure arrays, and can then hand off to Copy_Methods. The XML readers
' and writers share the element name "Stage": WriteToXML produces it and ReadXMLlist rebuilds a
' Stage from each such node.
Namespace DEEPEX2014
Partial Module MOD_StageClass
    Partial Public Class Stage

        Sub CopyStage_Surfaces(ByRef ST2 As Stage, ByRef CopyMethodsB As Boolean, Optional ByVal OptDoNotCopyAnalysisType As Boolean = False)
            CopyStage_Surface(ST2)
            ' The three profiles are copied in order inside one Try. If, say, UPRESSL.Y is
            ' Nothing, GetUpperBound throws. DR_PRESS is then already copied, but both UPRESSL and
            ' UPRESSR are left untouched, and no error reaches the caller.
            Try
                Dim n As Integer
                Dim i As Integer
                n = DR_PRESS.Y.GetUpperBound(0)
                ' Y and P are both sized from Y's upper bound, so a source with n = 4 yields
                ' target arrays of five entries each, indices 0 to 4.
                ReDim ST2.DR_PRESS.Y(n)
                ReDim ST2.DR_PRESS.P(n)
                For i = 0 To n
                    ST2.DR_PRESS.Y(i) = DR_PRESS.Y(i)
                    ST2.DR_PRESS.P(i) = DR_PRESS.P(i)
                Next

                n = UPRESSL.Y.GetUpperBound(0)
                ReDim ST2.UPRESSL.Y(n)
                ReDim ST2.UPRESSL.P(n)
                For i = 0 To n
                    ST2.UPRESSL.Y(i) = UPRESSL.Y(i)
                    ST2.UPRESSL.P(i) = UPRESSL.P(i)
                Next

                n = UPRESSR.Y.GetUpperBound(0)
                ReDim ST2.UPRESSR.Y(n)
                ReDim ST2.UPRESSR.P(n)
                For i = 0 To n
                    ST2.UPRESSR.Y(i) = UPRESSR.Y(i)
                    ST2.UPRESSR.P(i) = UPRESSR.P(i)
                Next
            Catch ex As Exception

            End Try

            ' Copy_Methods runs only after the surfaces and pressures are in place, whether or not
            ' the Try above stopped early.
            If CopyMethodsB Then
                Copy_Methods(ST2, False, True, False, OptDoNotCopyAnalysisType, True)
            End If
        End Sub

        Sub CopyStage_Surface(ByRef ST2 As Stage)

            If SurfaceL IsNot Nothing Then
                Dim n As Integer
                Dim i As Integer
                n = SurfaceL.GetUpperBound(0)
                ' The Preserve is followed by a full overwrite of indices 0..n, so the target ends
                ' up exactly n+1 long, whatever its earlier size.
                ReDim Preserve ST2.SurfaceL(n)
                For i = 0 To n
                    ST2.SurfaceL(i) = SurfaceL(i)
                Next
            Else
                ' A Nothing source clears the target rather than leaving its old surface in place.
                ST2.SurfaceL = Nothing
            End If

            If SurfaceR IsNot Nothing Then
                Dim n As Integer
                Dim i As Integer
                n = SurfaceR.GetUpperBound(0)
                ReDim Preserve ST2.SurfaceR(n)
                For i = 0 To n
                    ST2.SurfaceR(i) = SurfaceR(i)
                Next
            Else
                ST2.SurfaceR = Nothing
            End If
        End Sub

        Sub CopyStage_SurfaceLeft(ByRef ST2 As Stage)
            If SurfaceL IsNot Nothing Then
                Dim n As Integer
                Dim i As Integer
                n = SurfaceL.GetUpperBound(0)
                ReDim Preserve ST2.SurfaceL(n)
                For i = 0 To n
                    ST2.SurfaceL(i) = SurfaceL(i)
                Next
            Else
                ST2.SurfaceL = Nothing
            End If
        End Sub

        Sub CopyStage_SurfaceRight(ByRef ST2 As Stage)
            If SurfaceR IsNot Nothing Then
                Dim n As Integer
                Dim i As Integer
                n = SurfaceR.GetUpperBound(0)
                ReDim Preserve ST2.SurfaceR(n)
                For i = 0 To n
                    ST2.SurfaceR(i) = SurfaceR(i)
                Next
            Else
                ST2.SurfaceR = Nothing
            End If
        End Sub

        Sub CopyStage_WaterData(ByRef W1 As MODwater.GroundWaterStageData, ByRef W2 As MODwater.GroundWaterStageData)
            ' W2 is ByRef, so a newly created instance is returned to the caller.
            If W2 Is Nothing Then W2 = New MODwater.GroundWaterStageData
            W2.ConstantHead = W1.ConstantHead
            ' W2 always gets a fresh SurfaceLine, so it shares no surface object with W1.
            W2.CustomSurface = New MODBorings.SurfaceLine
            ' This modifies the source: W1 gains an empty CustomSurface when it had none.
            If W1.CustomSurface Is Nothing Then W1.CustomSurface = New MODBorings.SurfaceLine
            W1.CustomSurface.Copy(W1.CustomSurface, W2.CustomSurface)
            W2.Dexc = W1.Dexc
            W2.Mode = W1.Mode
            W2.Type = W1.Type
            W2.UpdatePressures = W1.UpdatePressures
            W2.UseCustomSurface = W1.UseCustomSurface
            W2.UseLining = W1.UseLining
            W2.UsePorePressureLines = W1.UsePorePressureLines
            W2.Z = W1.Z
            W2.Zexc = W1.Zexc
        End Sub

        Public Shared Sub WriteXMLlist(ByRef w As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef L As List(Of Stage))
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")
            ' The Integer index is passed to a String parameter, so the stages get IDs "0", "1",
            ' "2"… in list order.
            Dim i As Integer = -1
            For Each G In L
                i += 1
                G.WriteToXML(w, i)
            Next
            w.WriteEndElement()
        End Sub

        Public Shared Sub ReadXMLlist(ByRef wn As System.Xml.XmlNodeList, ByRef L As List(Of Stage))
            ' The list is emptied first, so it only ever holds stages read from wn.
            L.Clear()

            For Each n As System.Xml.XmlNode In wn
                ' Nodes with any other local name are skipped. The ID attribute written by
                ' WriteToXML is not read here.
                Select Case (n.LocalName)
                    Case "Stage"
                        Dim g As New Stage
                        g.ReadXML(n.ChildNodes)
                        L.Add(g)
                End Select
            Next

        End Sub
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("Stage")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("Name", Name)
            ' The Boolean values are converted to their string forms ("True"/"False") by
            ' WriteElementString's String parameter.
            w.WriteElementString("BaseWallIsActive", BaseWallIsActive)
            w.WriteElementString("IncludeInReport", IncludeInReport)
            WriteMethodsToXML(w, Name)
            MOD_XML.WriteDpointArrayToXML(w, SurfaceL, "SurfaceL", "left")
            MOD_XML.WriteDpointArrayToXML(w, SurfaceR, "SurfaceR", "right")
            Water.WriteToXML(w, "WaterData", "GWT")
            w.WriteEndElement()
        End Sub
    End Class

End Module
End Namespace
