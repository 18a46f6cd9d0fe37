' Extends RT_Wall with XML persistence for RT_Line records and with the handling of the wall's
' piles. WriteRTlineToXML and ReadXMLrtLine are a matched pair: the writer emits one child element
' per field, and the reader picks the target field by each child's local name, so both sides must
' use the same names. The pile methods derive each pile's global X, Y and Z from its localX/localY
' offset, an optional plan rotation and the wall origin, then refresh the pile's detailed section.
' The remaining methods draw plan and side views and scan MyResults.PileRES for the largest check
' value.
Option Explicit On
Imports System.Xml
Imports DEEPEX2014.MODprojectInfo
Imports Clipper2Lib
Imports DEEPEX2014.MOD_XML
Imports DEEPEX2014.MODgraphs
Imports MathNet.Numerics
Imports DEEPEX2014.MOD_3D_Project
Namespace DEEPEX2014
Partial Module MOD_RT_WALL


    Partial Public Class RT_Wall
        ''' <summary>
        ''' ReturnMaxPileCheck, ReturnMaxPileCheckGEO and ReturnMaxPileCheckSTR read
        ''' MyResults.PileRES, so it must be filled before they are called.
        ''' </summary>
        Public MyResults As RT_Wall_Results

        ''' <summary>
        ''' Writes one RT_Line as an element named GENNAME carrying an ID attribute. The child
        ''' element names are the keys ReadXMLrtLine matches on, so renaming one here without the
        ''' reader means that field is skipped on load.
        ''' </summary>
        Public Shared Sub WriteRTlineToXML(ByRef w As XmlWriter, ByRef r As RT_Line, ByVal ID As String, Optional ByRef GENNAME As String = "RT_line")

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' np is written as text and read back with CInt, so it must stay a whole number.
            w.WriteElementString("np", r.np)
            WriteDoubleArrayToXM(w, "xp", r.xp, "Array")
            WriteDoubleArrayToXM(w, "yp", r.yp, "Array")
            WriteDoubleArrayToXM(w, "an", r.an, "Array")
            WriteIntegerArrayToXML(w, "xDir", r.xDir, "Array")
            WriteIntegerArrayToXML(w, "yDir", r.yDir, "Array")
            WriteBooleanArrayToXM(w, "IsAtBot", r.IsAtBot, "Array")
            WriteBooleanArrayToXM(w, "IsKey", r.IsKey, "Array")

            WriteDoubleArrayToXM(w, "EurI", r.EurI, "Array")
            WriteDoubleArrayToXM(w, "EurJ", r.EurJ, "Array")
            WriteDoubleArrayToXM(w, "ecc", r.ecc, "Array")
            WriteDoubleArrayToXM(w, "ci", r.ci, "Array")
            WriteDoubleArrayToXM(w, "cj", r.cj, "Array")
            WriteDoubleArrayToXM(w, "fri", r.fri, "Array")
            WriteDoubleArrayToXM(w, "frj", r.frj, "Array")
            ' Two-dimensional arrays use WriteDouble2ArrayToXML. The reader passes these elements'
            ' ChildNodes rather than the element itself, so the two helpers must be changed
            ' together.
            WriteDouble2ArrayToXML(w, "sy", r.sy, "Array")
            WriteDouble2ArrayToXML(w, "sxi", r.sxi, "Array")
            WriteDouble2ArrayToXML(w, "sxj", r.sxj, "Array")
            WriteDouble2ArrayToXML(w, "st", r.st, "Array")
            WriteDouble2ArrayToXML(w, "sve", r.sve, "Array")
            WriteDouble2ArrayToXML(w, "svt", r.svt, "Array")
            WriteDouble2ArrayToXML(w, "sveb", r.sveb, "Array")

            WriteDouble2ArrayToXML(w, "up", r.up, "Array")
            WriteDouble2ArrayToXML(w, "uWave", r.uWave, "Array")
            WriteDouble2ArrayToXML(w, "uFlow", r.uFlow, "Array")
            WriteDouble2ArrayToXML(w, "EQx", r.EQx, "Array")
            WriteDouble2ArrayToXML(w, "EQy", r.EQy, "Array")
            WriteDouble2ArrayToXML(w, "QLx", r.QLx, "Array")
            WriteDouble2ArrayToXML(w, "QLy", r.QLy, "Array")
            WriteDouble2ArrayToXML(w, "qx", r.qx, "Array")
            WriteDouble2ArrayToXML(w, "qy", r.qy, "Array")

            WriteIntegerArrayToXML(w, "SoilType", r.SoilType, "Array")


            WriteDoubleArrayToXM(w, "gd", r.gd, "Array")
            WriteDoubleArrayToXM(w, "gt", r.gt, "Array")
            WriteDoubleArrayToXM(w, "Kx", r.Kx, "Array")
            WriteDoubleArrayToXM(w, "v", r.v, "Array")

            ' Closes the GENNAME element, so every field write has to come before this call.
            w.WriteEndElement()

        End Sub


        ''' <summary>
        ''' Expects the child nodes of one written RT_line element. Children are matched by name in
        ''' any order, and unknown names are ignored. A field whose element is absent keeps the
        ''' value r already held, so a file written before a field existed loads without resetting
        ''' that field.
        ''' </summary>
        Public Shared Sub ReadXMLrtLine(ByRef wn As XmlNodeList, ByRef r As RT_Line)
            For Each element As XmlNode In wn
                Select Case element.LocalName
                    Case "np" : r.np = CInt(element.InnerText)
                    Case "xp" : ReadDoubleArrayFromXML(element, r.xp)
                    Case "yp" : ReadDoubleArrayFromXML(element, r.yp)
                    Case "an" : ReadDoubleArrayFromXML(element, r.an)
                    Case "xDir" : ReadIntegerArrayFromXML(element, r.xDir)
                    Case "yDir" : ReadIntegerArrayFromXML(element, r.yDir)
                    Case "IsAtBot" : ReadBooleanArrayFromXML(element, r.IsAtBot)
                    Case "IsKey" : ReadBooleanArrayFromXML(element, r.IsKey)
                    Case "EurI" : ReadDoubleArrayFromXML(element, r.EurI)
                    Case "EurJ" : ReadDoubleArrayFromXML(element, r.EurJ)
                    Case "ecc" : ReadDoubleArrayFromXML(element, r.ecc)
                    Case "ci" : ReadDoubleArrayFromXML(element, r.ci)
                    Case "cj" : ReadDoubleArrayFromXML(element, r.cj)
                    Case "fri" : ReadDoubleArrayFromXML(element, r.fri)
                    Case "frj" : ReadDoubleArrayFromXML(element, r.frj)
                    ' For 2D fields the helper gets the child nodes of the element, while the 1D
                    ' helpers get the element itself, mirroring how the writer nests them.
                    Case "sy" : ReadDouble2ArrayXML(element.ChildNodes, r.sy)
                    Case "sxi" : ReadDouble2ArrayXML(element.ChildNodes, r.sxi)
                    Case "sxj" : ReadDouble2ArrayXML(element.ChildNodes, r.sxj)
                    Case "st" : ReadDouble2ArrayXML(element.ChildNodes, r.st)
                    Case "sve" : ReadDouble2ArrayXML(element.ChildNodes, r.sve)
                    Case "svt" : ReadDouble2ArrayXML(element.ChildNodes, r.svt)
                    Case "sveb" : ReadDouble2ArrayXML(element.ChildNodes, r.sveb)
                    Case "up" : ReadDouble2ArrayXML(element.ChildNodes, r.up)
                    Case "uWave" : ReadDouble2ArrayXML(element.ChildNodes, r.uWave)
                    Case "uFlow" : ReadDouble2ArrayXML(element.ChildNodes, r.uFlow)
                    Case "EQx" : ReadDouble2ArrayXML(element.ChildNodes, r.EQx)
                    Case "EQy" : ReadDouble2ArrayXML(element.ChildNodes, r.EQy)
                    Case "QLx" : ReadDouble2ArrayXML(element.ChildNodes, r.QLx)
                    Case "QLy" : ReadDouble2ArrayXML(element.ChildNodes, r.QLy)
                    Case "qx" : ReadDouble2ArrayXML(element.ChildNodes, r.qx)
                    Case "qy" : ReadDouble2ArrayXML(element.ChildNodes, r.qy)

                    Case "SoilType" : ReadIntegerArrayFromXML(element, r.SoilType)
                    Case "gd" : ReadDoubleArrayFromXML(element, r.gd)
                    Case "gt" : ReadDoubleArrayFromXML(element, r.gt)
                    Case "Kx" : ReadDoubleArrayFromXML(element, r.Kx)
                    Case "v" : ReadDoubleArrayFromXML(element, r.v)
                End Select
            Next
        End Sub


        ''' <summary>
        ''' Only piles flagged helical rebuild their plate positions from the shared anchor table;
        ''' all other piles are left unchanged.
        ''' </summary>
        Public Sub UpdatePlatePositions(ByRef HelicalAnchors() As Helical_Anchor)
            For Each P In Piles
                If P.MyPile.IsHelical Then P.MyPile.MyPile.GeneratePlatePositions(HelicalAnchors)
            Next
        End Sub

        ''' <summary>
        ''' The new name uses the count taken before the pile is added. With 3 piles, n = 2 and the
        ''' name is "P4". With none, n = -1 and the name is "P1".
        ''' </summary>
        Public Sub AddPile(ByRef P3 As Project3D_Deep, ByRef nST As Integer)

            Dim np As New FootingPile
            Dim n As Integer

            n = Me.Piles.Count - 1




            np.MyPile.MyPile.Name = "P" & n + 2
            np.MyPile.MyPile.Type = 1 ' 1D element pile, as Footing.AddPile sets it
            np.MyPile.MyPile.isHelical = False
            np.MyPile.MyPile.Angle = 90


            If Piles.Count > 0 Then
                ' The new pile starts from the last pile's data. The name is set again afterwards
                ' so it ends as P(n+2) whatever Copy does to it.
                Piles(n).Copy(np)
                np.MyPile.MyPile.Name = "P" & n + 2
            Else
                ' The first pile gets one section whose length and fixed length are both L0: 30,
                ' or 10 when UnitSystem ranks above SI. Its stage arrays are then sized to nST
                ' before IsActive is filled.
                Dim L0 As Double = 30
                If P3.GeneralInfo.UnitSystem > eUnitSystem.SI Then L0 = 10
                Dim Etip As New Lsection(L0, 0)
                Etip.dL = L0
                np.MyPile.MyPile.Li.Add(Etip)
                np.MyPile.MyPile.Lfix = L0

                np.MyPile.MyPile.Redim_InputDataNstages(nST, False)

                ArraySetVal(np.MyPile.MyPile.IsActive, -1)
            End If

            ' The detailed section is rebuilt after the geometry is set and before the pile joins
            ' the list.
            np.ResetDetailedSection(P3)

            Piles.Add(np)

        End Sub

        ''' <summary>
        ''' Global position = wall origin + local offset, rotated by THETA about the local origin.
        ''' THETA is given in degrees and converted with RAD. For example, MyX = 100, localX = 2 and
        ''' THETA = 0 give X = 102. Every pile gets Z = MyZ.
        ''' </summary>
        Public Sub ResetPileXYZ(ByRef MyX As Double, ByRef MyY As Double, ByRef MyZ As Double, ByRef p3 As Project3D_Deep, Optional THETA As Double = 0)
            If Piles.Count = 0 Then Exit Sub
            Dim nP As Integer = Piles.Count - 1
            Dim Xp As Double
            Dim YP As Double
            Dim ThetaR As Double

            For i = 0 To nP

                ' The same angle is computed on each pass, since THETA does not change in the
                ' loop.
                ThetaR = RAD(THETA)

                Xp = Piles(i).localX
                YP = Piles(i).localY
                If THETA <> 0 Then
                    Rotate_Coordinates(Xp, YP, 0, 0, ThetaR)
                End If

                Piles(i).MyPile.MyPile.X = MyX + Xp
                Piles(i).MyPile.MyPile.Y = MyY + YP
                Piles(i).MyPile.MyPile.Z = MyZ

                ' An exception from one pile's section reset is caught and discarded, so the
                ' remaining piles are still repositioned. The coordinates of the failing pile are
                ' already updated by then.
                Try
                    Piles(i).ResetDetailedSection(p3)
                Catch ex As Exception

                End Try


            Next


        End Sub

        Public Sub ResetPileDetailedSection(ByRef P3 As Project3D_Deep)
            Dim nP As Integer = Piles.Count - 1
            For i = 0 To nP
                Piles(i).ResetDetailedSection(P3)
            Next
        End Sub


        ''' <summary>
        ''' Only piles whose Y lies in the inclusive range yMIN to yMax are drawn in this side view.
        ''' </summary>
        Public Sub DrawSideViewPiles(ByRef g As Graphics, ByRef MyG As GraphSetting, ByVal MyN As Integer, ByVal Xo As Double, ByVal Yo As Double, ByRef MyI As ProjectInformation, _
                                     ByRef NHsections As List(Of Object), ByRef HA() As Helical_Anchor, _
                                     ByVal ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Font, ByRef ResultOpt As Integer, ByRef yMIN As Double, ByRef yMax As Double)
            Dim nP As Integer = Piles.Count - 1
            For i = 0 To nP
                If Piles(i).MyPile.Y >= yMIN And Piles(i).MyPile.Y <= yMax Then
                    Piles(i).DrawSide(g, MyG, MyN, Xo, Yo, MyI, NHsections, HA, ShowTransparentB, TranLevel, MyFont, ResultOpt, True, 0)
                End If
            Next
        End Sub


        ''' <summary>
        ''' Returns the largest StressCheckMax over all pile results. The running maximum starts at
        ''' 0, so an empty PileRES (upper bound -1) or all-negative values give 0. The GEO and STR
        ''' variants below follow the same pattern with their own fields.
        ''' </summary>
        Public Function ReturnMaxPileCheck() As Double
            ReturnMaxPileCheck = 0
            Dim PacityMAX As Double
            Dim i As Integer
            Dim NewFS As Double
            For i = 0 To Me.MyResults.PileRES.GetUpperBound(0)
                NewFS = Me.MyResults.PileRES(i).StressCheckMax
                PacityMAX = Math.Max(PacityMAX, NewFS)
            Next
            ReturnMaxPileCheck = PacityMAX
        End Function

        Public Function ReturnMaxPileCheckGEO() As Double
            ReturnMaxPileCheckGEO = 0
            Dim PacityMAX As Double
            Dim i As Integer
            Dim NewFS As Double
            For i = 0 To Me.MyResults.PileRES.GetUpperBound(0)
                NewFS = Me.MyResults.PileRES(i).StressCheckMaxGEO
                PacityMAX = Math.Max(PacityMAX, NewFS)
            Next
            ReturnMaxPileCheckGEO = PacityMAX
        End Function

        Public Function ReturnMaxPileCheckSTR() As Double
            ReturnMaxPileCheckSTR = 0
            Dim PacityMAX As Double
            Dim i As Integer
            Dim NewFS As Double
            For i = 0 To Me.MyResults.PileRES.GetUpperBound(0)
                NewFS = Me.MyResults.PileRES(i).StressCheckMaxSTR
                PacityMAX = Math.Max(PacityMAX, NewFS)
            Next
            ReturnMaxPileCheckSTR = PacityMAX
        End Function

        ''' <summary>
        ''' The footprint rectangle spans x from MyX - Xs to that value plus ReturnWallBase(0), and
        ''' y across AbutmentWidth centred on MyY. For example, MyX = 10, Xs = 2, base 5, width 8
        ''' and MyY = 0 give x 8 to 13 and y -4 to 4. THETArad is already in radians, unlike
        ''' ResetPileXYZ's THETA.
        ''' </summary>
        Public Sub DrawPlan(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyN As Integer, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyX As Double, ByRef MyY As Double, ByRef THETArad As Double, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep)

            Dim xcur(3) As Double
            Dim ycur(3) As Double
            xcur(0) = MyX - Xs
            xcur(1) = xcur(0) + Me.ReturnWallBase(0)
            xcur(2) = xcur(1)
            xcur(3) = xcur(0)
            ycur(0) = MyY - AbutmentWidth / 2
            ycur(1) = ycur(0)
            ycur(2) = MyY + AbutmentWidth / 2
            ycur(3) = ycur(2)

            If THETArad <> 0 Then
                Rotate_CoordinatesMult(xcur, ycur, MyX, MyY, THETArad)
            End If

            ' The wall footprint is filled first, so the infill zone and the piles are painted
            ' over it.
            DrawFillPath(g, xcur, ycur, MyG, Xo, Yo, Brushes.LightGray, Pens.Black)

            DrawInfillZonePlan(g, MyG, MyN, Xo, Yo, MyX, MyY, THETArad, MyI, P3.Soils)

            ' With no piles, only the wall and the infill are drawn.
            If Piles.Count = 0 Then Exit Sub
            Dim nP As Integer = Piles.Count - 1
            ' These arrays hold only the label anchor points. They are built from local offsets
            ' and rotated about the wall origin like the rectangle, while each pile's Draw
            ' receives THETArad itself.
            Dim xp(nP) As Double
            Dim yp(nP) As Double
            Dim i As Integer
            For i = 0 To nP
                xp(i) = Piles(i).localX + MyX
                yp(i) = Piles(i).localY + MyY
            Next

            If THETArad <> 0 Then
                Rotate_CoordinatesMult(xp, yp, MyX, MyY, THETArad)
            End If

            For i = 0 To nP
                Piles(i).Draw(g, MyG, MyN, Xo, Yo, MyI, P3, THETArad, True)
            Next


            For k = 0 To nP
                ' World-to-screen mapping: x is measured from MyG.Xmin and y is flipped to measure
                ' down from MyG.Ymax. The -10 shifts each label 10 pixels up and left of the
                ' pile's point.
                Dim x As Integer = Xo + (xp(k) - MyG.Xmin) * MyG.ScaleX - 10
                Dim y As Integer = Yo + (MyG.Ymax - yp(k)) * MyG.ScaleY - 10
                g.DrawString(Piles(k).MyPile.MyPile.Name, MyFontMedium, Brushes.Black, x, y)
            Next k

        End Sub
    End Class


End Module
End Namespace
