' Models rectangular or polygonal fill zones inside quay wall compartments and computes their
' weight and centroid elevation. SetNumberOfBoxes lays out a grid of rectangular zones inside a
' wall's outer shell. Each zone's plan area comes from its point list, and its height comes from
' the bottom offset, the top offset and the fill type. Zones also write and read themselves as XML
' and rescale their lengths when units change.
Namespace DEEPEX2014
Public Module MOD_QuayWallOptions

#Region "CLASSES"

#Region "Wall InfillZones"
    ''' <summary>
    ''' A zone's plan shape is held in pts; its vertical extent is set by offsets measured from the
    ''' caller's top and bottom elevations.
    ''' </summary>
    Public Class InfillZone
        Public pts As New List(Of Dpoint)
        Public MATindex As Integer = 1
        ''' <summary>
        ''' Offset upward from the bottom elevation to the fill's base; a freshly constructed zone
        ''' starts 5 length units up.
        ''' </summary>
        Public StartFromBottom As Double = 5.0#
        ''' <summary>
        ''' Offset downward from the top elevation, used by the FULL fill type and by
        ''' ConcreteWeightAndCentroid.
        ''' </summary>
        Public EndToFromTop As Double
        Public FillType As Integer = FillType_FULL
        ''' <summary>
        ''' For FillType_USER this is a depth above the fill base; for FillType_ELEV it is used
        ''' directly as the fill-top elevation.
        ''' </summary>
        Public FillDepthUser As Double

        Public Const FillType_FULL As Integer = 0
        Public Const FillType_USER As Integer = 1
        Public Const FillType_ELEV As Integer = 2

        ''' <summary>
        ''' The clone gets its own point list, so adding or removing points on it leaves the
        ''' original's list alone.
        ''' </summary>
        Public Function Clone() As InfillZone
            Dim IZ As New InfillZone
            For Each PT As Dpoint In pts
                IZ.pts.Add(PT)
            Next
            IZ.MATindex = MATindex
            IZ.StartFromBottom = StartFromBottom
            IZ.EndToFromTop = EndToFromTop
            IZ.FillType = FillType
            IZ.FillDepthUser = FillDepthUser

            Return IZ
        End Function
        ''' <summary>
        ''' Corners are stored in the order bottom-left, top-left, top-right, bottom-right,
        ''' replacing any earlier points.
        ''' </summary>
        Public Sub SetRect(ByRef xo As Double, ByRef yo As Double, ByRef bx As Double, ByRef by As Double)
            Dim x(3) As Double, y(3) As Double
            x(0) = xo : y(0) = yo
            x(1) = xo : y(1) = yo + by
            x(2) = x(1) + bx : y(2) = y(1)
            x(3) = x(2) : y(3) = y(0)
            AddArrayToPTS(x, y)
        End Sub
        ''' <summary>
        ''' Interior width is DX minus two outer walls, shared by nx boxes and nx-1 inner walls;
        ''' e.g. DX=10, WallTexternal=0.5, WallTinternal=0.3, nx=3 gives BX=(10-1-0.6)/3=2.8 and box
        ''' origins at Xo+0.5, +3.1, +6.2. Yo is the vertical centre, since Y00 starts DY/2 below
        ''' it. Returns Nothing when the outer walls leave no interior.
        ''' </summary>
        Public Shared Function SetNumberOfBoxes(ByRef nx As Integer, ByRef ny As Integer, ByRef WallTexternal As Double, ByRef WallTinternal As Double, ByRef Xo As Double, ByRef Yo As Double, ByRef DX As Double, ByRef DY As Double, ByRef TCEILING As Double, ByRef TFLOOR As Double) As List(Of InfillZone)
            Dim Bx00 As Double = DX - 2.0# * WallTexternal
            Dim bY00 As Double = DY - 2.0# * WallTexternal
            SetNumberOfBoxes = Nothing
            If (Bx00 <= 0.0#) Or (bY00 <= 0.0#) Then Return Nothing
            'Infill Zone
            Dim X00 As Double = Xo + WallTexternal
            Dim Y00 As Double = Yo - DY / 2.0# + WallTexternal
            Dim Out As New List(Of InfillZone)
            Dim BX As Double = (DX - 2.0# * WallTexternal - WallTinternal * (nx - 1)) / nx
            Dim BY As Double = (DY - 2.0# * WallTexternal - WallTinternal * (ny - 1)) / ny
            Dim XX As Double, YY As Double
            For i = 0 To nx - 1
                ' Only the box offsets are rounded to 3 decimals; BX and BY keep full precision.
                XX = X00 + Math.Round(i * (BX + WallTinternal), 3)
                For j = 0 To ny - 1
                    YY = Y00 + Math.Round(j * (BY + WallTinternal), 3)
                    Dim IZ As New InfillZone
                    ' The ceiling thickness becomes the top offset and the floor thickness the
                    ' bottom offset of every box.
                    IZ.EndToFromTop = TCEILING
                    IZ.StartFromBottom = TFLOOR
                    IZ.SetRect(XX, YY, BX, BY)
                    Out.Add(IZ)
                Next
            Next
            Return Out
        End Function
        ''' <summary>
        ''' Replaces all points; y must have at least as many entries as x.
        ''' </summary>
        Public Sub AddArrayToPTS(ByRef x() As Double, ByRef y() As Double)
            pts.Clear()
            For i = 0 To x.GetUpperBound(0)
                pts.Add(New Dpoint With {.X = x(i), .Y = y(i)})
            Next
        End Sub
        Public Sub SetPointArrayFromPTS(ByRef x() As Double, ByRef y() As Double)
            Dim N As Integer = pts.Count - 1
            ' With no points N is -1, which gives empty arrays.
            ReDim x(N), y(N)
            For i = 0 To N
                x(i) = pts(i).X : y(i) = pts(i).Y
            Next
        End Sub
        Public Function AreaAndLocalCentroid(ByRef xc As Double, ByRef yc As Double) As Double
            Dim x() As Double, y() As Double
            SetPointArrayFromPTS(x, y)
            Dim ilocal As Boolean = True
            AreaAndLocalCentroid = Region_Area(x, y, ilocal)
            Call Region_Area_Centroid(x, y, AreaAndLocalCentroid, xc, yc)
        End Function
        Public Function WeightAndCentroidEL(ByRef TOP_EL As Double, ByRef BOT_EL As Double, ByRef gBULK As Double, ByRef gTOT As Double, ByRef WATER_EL As Double, ByRef CENTROID_EL As Double, ByRef CENTROID_X As Double, ByRef xRef As Double, ByRef GAMMA_W As Double) As Double
            'Returns Weight of the Fill Material (according to the user-defined FILL TYPE) If the Centroid Elevation of the Fill is below the Water Elevation it returns the buoyant weight. 
            Dim xc As Double, yc As Double
            ' Only the x centroid is used; yc is discarded.
            Dim A As Double = AreaAndLocalCentroid(xc, yc)
            CENTROID_X = xRef + xc
            Dim TFILL_EL As Double = ReturnFillTopElevation(TOP_EL, BOT_EL)
            Dim BFILL_EL As Double = ReturnFillBotomElevation(BOT_EL)
            ' The fill column is split into HW (fill below water, weighted by gTOT), HU (fill
            ' above water, gBULK) and HD (free water standing above the fill top, GAMMA_W). For
            ' example, base 0, top 10 and water 4 give HW=4, HU=6 and HD=0. With gTOT=20 and
            ' gBULK=18, W=188·A and the centroid sits (160+756)/188≈4.87 above the base.
            Dim TOT_H As Double = TFILL_EL - BFILL_EL
            TOT_H = Math.Max(TOT_H, 0.0)
            Dim HD As Double
            Dim HW As Double = Math.Min(WATER_EL, TFILL_EL) - BFILL_EL
            HW = Math.Max(HW, 0.0)
            Dim HU As Double
            ' When water equals the fill top, both HU and HD stay zero.
            If WATER_EL <= TFILL_EL Then HU = Math.Max(TFILL_EL - WATER_EL, 0.0)
            If WATER_EL > TFILL_EL Then HD = WATER_EL - TFILL_EL
            Dim W As Double = A * (HW * gTOT + HU * gBULK + HD * GAMMA_W)
            ' Sums each layer's weight times its mid-height above the fill base, then divides by
            ' the total weight.
            Dim EL_CENTR As Double = (HW * HW * gTOT / 2.0 + (HW + HU / 2) * HU * gBULK + (HW + HD / 2) * HD * GAMMA_W) * A / W
            CENTROID_EL = BFILL_EL + EL_CENTR
            Return W
        End Function

        Public Function ReturnFillTopElevation(ByRef TOP_EL As Double, ByRef BOT_EL As Double) As Double
            Dim TFILL_EL As Double
            ' Any FillType other than the three constants leaves the top elevation at 0.
            Select Case FillType
                Case FillType_FULL
                    TFILL_EL = TOP_EL - EndToFromTop
                Case FillType_USER
                    TFILL_EL = ReturnFillBotomElevation(BOT_EL) + FillDepthUser
                Case FillType_ELEV
                    TFILL_EL = FillDepthUser
            End Select
            Return TFILL_EL
        End Function
        Public Function ReturnFillBotomElevation(ByRef BOT_EL As Double) As Double
            Return BOT_EL + StartFromBottom
        End Function
        ''' <summary>
        ''' Ignores FillType and always uses the full height between the two offsets, with the
        ''' centroid at mid-height.
        ''' </summary>
        Public Function ConcreteWeightAndCentroid(ByRef TOP_EL As Double, ByRef BOT_EL As Double, ByRef gCONC As Double, ByRef EL_CENTR As Double) As Double
            Dim xc As Double, yc As Double
            Dim A As Double = AreaAndLocalCentroid(xc, yc)
            Dim H As Double = TOP_EL - EndToFromTop - (BOT_EL + StartFromBottom)
            EL_CENTR = BOT_EL + StartFromBottom + H / 2.0#
            Return gCONC * H * A
        End Function
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of InfillZone), ByRef GENNAME As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")
            ' Every zone is written with the same ID, converted to the string "-1".
            Dim ID As Integer = -1
            For Each IZ As InfillZone In L
                IZ.WriteToXML(w, ID)
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears L first; only child elements named InfillZone are read, so any others are
        ''' skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNode, ByRef L As List(Of InfillZone))
            L.Clear()
            For Each n As Xml.XmlNode In wn.ChildNodes
                Select Case n.LocalName
                    Case "InfillZone"
                        Dim IZ As New InfillZone
                        IZ.ReadXML(n.ChildNodes)
                        L.Add(IZ)
                End Select
            Next
        End Sub
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("InfillZone")
            w.WriteAttributeString("ID", ID)
            ' Numeric fields are converted to text implicitly, and ReadXML converts them back the
            ' same way.
            w.WriteElementString("MatIndex", MATindex)
            w.WriteElementString("EndToFromTop", EndToFromTop)
            w.WriteElementString("FillDepthUser", FillDepthUser)
            w.WriteElementString("FillType", FillType)
            w.WriteElementString("StartFromBottom", StartFromBottom)
            Call MOD_XML.WriteDpointListToXML(w, pts, "PTS", "ALL")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Unrecognised elements are ignored, and fields absent from the XML keep their current
        ''' values, such as the defaults of a new zone.
        ''' </summary>
        Public Sub ReadXML(ByRef w As Xml.XmlNodeList)
            For Each n As Xml.XmlNode In w
                Select Case n.LocalName
                    Case "MatIndex" : MATindex = n.InnerText
                    Case "EndToFromTop" : EndToFromTop = n.InnerText
                    Case "FillDepthUser" : FillDepthUser = n.InnerText
                    Case "FillType" : FillType = n.InnerText
                    Case "StartFromBottom" : StartFromBottom = n.InnerText
                    Case "PTS"
                        Call MOD_XML.ReadDpointListFromXML(n, pts)
                End Select
            Next
        End Sub

        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            ' Only lengths are scaled. MATindex and FillType are left as they are.
            StartFromBottom *= U.L : EndToFromTop *= U.L : FillDepthUser *= U.L
            For Each Pt In pts
                Pt.X *= U.L : Pt.Y *= U.L
            Next
            ' Rounding to U.rL decimals happens after scaling, so rounding works on the converted
            ' values.
            If DoRound Then
                StartFromBottom = Math.Round(StartFromBottom, U.rL)
                EndToFromTop = Math.Round(EndToFromTop, U.rL)
                FillDepthUser = Math.Round(FillDepthUser, U.rL)
                For Each PT In pts
                    PT.X = Math.Round(PT.X, U.rL)
                    PT.Y = Math.Round(PT.Y, U.rL)
                Next
            End If

        End Sub
    End Class
#End Region

#End Region

End Module
End Namespace
