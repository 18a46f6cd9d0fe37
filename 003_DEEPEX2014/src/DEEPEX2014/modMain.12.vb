' Builds the report table for a footing's slab strips and copies strip reinforcement between
' footings. It also defines a pile placed on a footing, a perimeter wall segment, and a beam load
' record that is saved as text. A FootingPile wraps a Pile and sits at local offsets and a local
' rotation relative to the footing. The pile draws itself in plan and side view, writes and reads
' itself as XML, and rescales its lengths to new units. Plan drawing builds the detailed section
' DET the first time it is needed, then sends that drawing's path to the pile's detection path.
Imports System.Drawing.Drawing2D
Imports System.Xml
Imports TopoMarkMapProjections
Imports ZedGraph
Imports DEEPEX2014.MOD_SlabStripGenerator
Imports GMap.NET
Namespace DEEPEX2014
Partial Module MOD_Footings

    Partial Public Class Footing

        ''' <summary>
        ''' Returns a grid of 14 columns by SlabStrips.Count+2 rows: row 0 holds headers, row 1
        ''' holds a "Critical" envelope and each later row holds one strip. For example, 3 strips
        ''' give Nr=2 and an upper bound of 4, so rows 0 to 4 are filled. Numbers are stored as
        ''' strings through implicit conversion.
        ''' </summary>
        Function GenerateSlabStripSummaryTable(ByRef MyI As ProjectInformation) As String(,)
            Dim Nr As Integer = SlabStrips.Count - 1
            Dim sTemp(13, Nr + 2) As String
            sTemp(0, 0) = "Strip "
            sTemp(1, 0) = "x1 (" & MyI.UnitL & ")"
            sTemp(2, 0) = "y1 (" & MyI.UnitL & ")"
            sTemp(3, 0) = "x2 (" & MyI.UnitL & ")"
            sTemp(4, 0) = "y2 (" & MyI.UnitL & ")"
            sTemp(5, 0) = "MmaxU (" & MyI.UnitM & "/" & MyI.UnitL & ")"
            sTemp(6, 0) = "MminU (" & MyI.UnitM & "/" & MyI.UnitL & ")"
            sTemp(7, 0) = "VmaxU (" & MyI.UnitF & "/" & MyI.UnitL & ")"
            sTemp(8, 0) = "RAT.STR"
            sTemp(9, 0) = "RAT.STR.M"
            sTemp(10, 0) = "RAT.STR.V"
            sTemp(11, 0) = "Width (" & MyI.UnitL & ")"
            sTemp(12, 0) = "Ast.Top"
            sTemp(13, 0) = "Ast.Bot"
            Dim counter As Integer = 0
            ' A negative index means no strip was found, so the matching Critical cells are left
            ' blank below.
            Dim indexMaxMomentPerWidth As Integer = SlabStripGenerator.ReturnSlabStripMaxMomentPerWidthIndex(SlabStrips, False)
            Dim indexMinMomentPerWidth As Integer = SlabStripGenerator.ReturnSlabStripMinMomentPerWidthIndex(SlabStrips, False)
            counter += 1
            sTemp(0, counter) = "Critical"
            sTemp(1, counter) = "-"
            sTemp(2, counter) = "-"
            sTemp(3, counter) = "-"
            sTemp(4, counter) = "-"
            If indexMaxMomentPerWidth >= 0 Then
                sTemp(5, counter) = Math.Round(SlabStrips(indexMaxMomentPerWidth).ReturnMaxMomentPerWidth, MyI.RoundM)
            Else
                sTemp(5, counter) = " "
            End If
            If indexMinMomentPerWidth >= 0 Then
                sTemp(6, counter) = Math.Round(SlabStrips(indexMinMomentPerWidth).ReturnMinMomentPerWidth, MyI.RoundM)
            Else
                sTemp(6, counter) = " "
            End If
            ' These ratios are footing-level maxima, not values taken from one strip, so they need
            ' no index check.
            sTemp(8, counter) = Math.Round(RAT_MAX_STR, 3)
            sTemp(9, counter) = Math.Round(RAT_MAX_STR_MOMENT, 3)
            sTemp(10, counter) = Math.Round(RAT_MAX_STR_SHEAR, 3)
            sTemp(11, counter) = " "
            sTemp(12, counter) = " "
            sTemp(13, counter) = " "
            For Each item In SlabStrips
                counter += 1
                ' The label uses counter-1 because row 1 holds the Critical row, so the strip in
                ' row 2 is "Strip 1".
                sTemp(0, counter) = "Strip " & counter - 1
                sTemp(1, counter) = Math.Round(item.N1.X, 3)
                sTemp(2, counter) = Math.Round(item.N1.Y, 3)
                sTemp(3, counter) = Math.Round(item.N2.X, 3)
                sTemp(4, counter) = Math.Round(item.N2.Y, 3)
                sTemp(5, counter) = Math.Round(item.ReturnMaxMomentPerWidth, MyI.RoundM)

                sTemp(6, counter) = Math.Round(item.ReturnMinMomentPerWidth, MyI.RoundM)
                ' Shear per width is rounded to one more decimal place than the project's force
                ' rounding setting.
                sTemp(7, counter) = Math.Round(item.ReturnMaxShearPerWidth, MyI.RoundF + 1)
                ' The overall ratio is the larger of the moment ratio and the shear ratio, for
                ' example 0.82 and 0.91 give 0.91.
                sTemp(8, counter) = Math.Round(Math.Max(item.RAT_STR_MCAP, item.RAT_STR_VCAP), 3)
                sTemp(9, counter) = Math.Round(item.RAT_STR_MCAP, 3)
                sTemp(10, counter) = Math.Round(item.RAT_STR_VCAP, 3)
                sTemp(11, counter) = Math.Round(item.Width, 3)
                ' Only the first sub-strip's placed reinforcement is described; a strip with no
                ' sub-strips shows "-".
                If item.Strips.Count > 0 Then
                    sTemp(12, counter) = item.Strips(0).GetPlacedReinforcementDescribeTop
                    sTemp(13, counter) = item.Strips(0).GetPlacedReinforcementDescribeBottom
                Else
                    sTemp(12, counter) = "-"
                    sTemp(13, counter) = "-"

                End If

            Next
            Return sTemp
        End Function
        ''' <summary>
        ''' Copies bottom sets, top sets and placed bars index by index, so F2 must have the same
        ''' strip and sub-strip layout. Any exception ends the copy silently, and pairs already
        ''' copied stay copied.
        ''' </summary>
        Sub CopySlabStripReinforcementsToFooting(ByRef F2 As Footing)
            Try
                For i = 0 To Me.SlabStrips.Count - 1
                    For j = 0 To Me.SlabStrips(i).Strips.Count - 1
                        Me.SlabStrips(i).Strips(j).CloneBotReinforcementSetTo(F2.SlabStrips(i).Strips(j))
                        Me.SlabStrips(i).Strips(j).CloneTopReinforcementSetTo(F2.SlabStrips(i).Strips(j))
                        Me.SlabStrips(i).Strips(j).ClonePlacedReinforcementsTo(F2.SlabStrips(i).Strips(j))
                    Next j
                Next i
            Catch ex As Exception

            End Try
        End Sub
    End Class
    ''' <summary>
    ''' A pile positioned on a footing by local offsets and a local rotation, wrapping the pile
    ''' model and a detailed concrete section used for plan drawing.
    ''' </summary>
    Public Class FootingPile
        ''' <summary>
        ''' it measures the distance of the pile from the first (most left) pile.
        ''' </summary>
        Public localX As Double
        ''' <summary>
        ''' it measures the distance of the pile from the first (most left) pile.
        ''' </summary>
        Public localY As Double
        ''' <summary>
        ''' rotation in respect to footing rotation
        ''' </summary>
        Public localROT As Double
        Public MyPile As New MOD_PileClass.Pile
        Public PileIsFixed As Boolean
        Public UserPY As New PYgroupFactors
        Public DET As New ConcreteDetailedSection
        ''' <summary>
        ''' -1 marks an unset embedment; ModifyUnits keeps this value negative.
        ''' </summary>
        Public EmbedmentIntoCap As Double = -1
        Public UseHeaderPlate As Boolean = False
        Public PlateB As Double = 0
        Public PlateT As Double = 0
        ''' <summary>
        ''' Copies only position, rotation, fixity and the pile. UserPY, DET, embedment and plate
        ''' data on F are left as they were. F receives a new Pile instance first, so the two
        ''' objects do not share one.
        ''' </summary>
        Sub Copy(ByRef F As FootingPile)
            F.localX = Me.localX
            F.localY = Me.localY
            F.localROT = Me.localROT
            F.PileIsFixed = Me.PileIsFixed
            F.MyPile = New MOD_PileClass.Pile
            Me.MyPile.Copy(F.MyPile, True, True)

        End Sub
        ''' <summary>
        ''' Rebuilds DET from the non-helical section used by the pile's first segment. A section
        ''' Type of 7 sets the flag passed to SetFromConcreteSection.
        ''' </summary>
        Sub ResetDetailedSection(ByRef p3 As Project3D_Deep)

            Dim isNH As Boolean
            Dim tempSec As New ConcreteSection(1)
            Dim j As Integer = MyPile.MyPile.Li(0).NonHelicalIndex
            CopySections(p3.NonHelicalSections(j).getConcreteSection, tempSec)
            If tempSec.Type = 7 Then isNH = True
            DET.SetFromConcreteSection(tempSec, 0, True, isNH, False, 0, False, MyRCsolver.GeneralMode, p3.Concrete, p3.RebarSteel, p3.GeneralInfo)

        End Sub
        ''' <summary>
        ''' Draws at the pile's own X and Y.
        ''' </summary>
        Sub Draw(ByRef g As Graphics, ByRef MyG As GraphSetting, ByVal MyN As Integer, ByVal Xo As Double, ByVal Yo As Double, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep, Optional ByVal FootingTHETA As Double = 0, Optional ByVal ConsiderActiveB As Boolean = True)
            Draw(g, MyG, MyN, Xo, Yo, MyI, MyPile.X, MyPile.Y, P3, FootingTHETA, ConsiderActiveB)

        End Sub
        ''' <summary>
        ''' Updates MyI's drawing extents from MyG as a side effect before drawing. Screen Y is
        ''' flipped with Ymax minus y, and ScaleX is used for both axes.
        ''' </summary>
        Sub Draw(ByRef g As Graphics, ByRef MyG As GraphSetting, ByVal MyN As Integer, ByVal Xo As Double, ByVal Yo As Double, ByRef MyI As ProjectInformation, ByRef MyPileX As Double, ByRef MyPileY As Double, ByRef P3 As Project3D_Deep, Optional ByVal FootingTHETA As Double = 0, Optional ByVal ConsiderActiveB As Boolean = True)
            With MyI
                .Left = MyG.Xmin
                .Right = MyG.Xmax
                .Top = MyG.Ymax
                .Bottom = MyG.Ymin
            End With
            Dim TTHETA As Double = localROT + FootingTHETA
            Dim Cp As Double = MyG.ScaleX * MyI.ConvDX
            Dim PilePositionPotalX As Integer = Xo + (MyPileX - MyG.Xmin) * MyG.ScaleX
            Dim PilePositionPotalY As Integer = Yo + ((MyG.Ymax - MyPileY) * MyG.ScaleX)
            ' Helical piles draw from their anchor definition; all other piles draw through DET
            ' using the first segment's section.
            If MyPile.IsHelical Then
                MyPile.MyPile.DrawPlanHelicalPile(g, MyN, Xo, Yo, MyG, MyI, P3.HelicalAnchors(MyPile.MyPile.Index), MyPileX, MyPileY)
            Else
                Dim temp As New ConcreteSection(1)
                Dim i = MyPile.MyPile.Li(0).NonHelicalIndex
                CopySections(P3.NonHelicalSections(i).getConcreteSection, temp)
                ' DET is built lazily on the first plan draw.
                If DET.MyPoly Is Nothing Then ResetDetailedSection(P3)
                Dim ThetaP As Double = MyPile.MyPile.AnglePlan
                Dim indN As Integer, mb As Boolean

                If ConsiderActiveB Then
                    ' The step index is clamped, so a step past the last stage uses the last
                    ' stage's state; for example MyN=5 with an upper bound of 3 reads IsActive(3).
                    indN = Math.Min(MyN, MyPile.MyPile.IsActive.GetUpperBound(0))
                    mb = MyPile.IsActive(indN)
                    If mb Then
                        ' The section is turned by the pile's plan angle less the local and
                        ' footing rotations, converted to radians.
                        DET.DrawRotatedPlanFull(g, Xo, Yo, MyG.ScaleX, MyI.ConvDX, Mod_Math.RAD(ThetaP - localROT - FootingTHETA), MyG, MyPileX, MyPileY, temp, P3.GeneralInfo)

                    Else
                        ' An inactive pile is drawn as a dashed black outline only; the pen is
                        ' disposed right after use.
                        Dim PENX As New Pen(Color.Black)
                        PENX.DashStyle = Drawing2D.DashStyle.Dash
                        DET.DrawRotatedPlanExternalOnly(g, Xo, Yo, MyG.ScaleX, MyI.ConvDX, Mod_Math.RAD(ThetaP - localROT - FootingTHETA), MyG, MyPileX, MyPileY, temp, P3.GeneralInfo, PENX)
                        PENX.Dispose()

                    End If
                Else
                    DET.DrawRotatedPlanFull(g, Xo, Yo, MyG.ScaleX, MyI.ConvDX, Mod_Math.RAD(ThetaP - localROT - FootingTHETA), MyG, MyPileX, MyPileY, temp, P3.GeneralInfo)

                End If
                ' The detection path is created if missing and cleared on every draw, then
                ' refilled from DET's path so hit testing matches the latest plan drawing.
                If MyPile.MyPile.DetectPathPlan Is Nothing Then MyPile.MyPile.DetectPathPlan = New DetectionPath(0, 2, 0, 0)
                MyPile.MyPile.DetectPathPlan.GRP.Reset()
                If DET.GRP IsNot Nothing Then
                    MyPile.MyPile.DetectPathPlan.GRP.AddPath(DET.GRP, False)
                End If
            End If

        End Sub
        ''' <summary>
        ''' Side view dispatch by pile kind. Any drawing exception is swallowed, so one failing pile
        ''' does not stop the caller's drawing.
        ''' </summary>
        Sub DrawSide(ByRef g As Graphics, ByRef MyG As GraphSetting, ByVal MyN As Integer, ByVal Xo As Double, ByVal Yo As Double, ByRef MyI As ProjectInformation, ByRef NHsections As List(Of Object), ByRef HA() As Helical_Anchor, ByVal ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Font, ByRef ResultOpt As Integer, ByVal IsActiveB As Boolean, Optional ByVal FootingTHETA As Double = 0)
            Dim phantomB As Boolean
            Try
                If Not MyPile.IsHelical Then
                    MyPile.MyPile.drawNH(g, NHsections, MyN, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, phantomB, ResultOpt, MyFont, IsActiveB, False)
                Else
                    MyPile.Draw(g, HA(MyPile.MyPile.Index), MyN, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, phantomB, ResultOpt, MyFont, False, 0, 0, 0)
                End If
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Writes a wrapper element carrying the ID attribute, with one FootingPile element per
        ''' list item in list order.
        ''' </summary>
        Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of FootingPile), ByRef ID As String, Optional ByRef GENNAME As String = "FootingPileList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim counter As Integer = -1
            For Each item In L
                item.WriteToXML(w)
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Replaces the list's contents; only children named FootingPile are read and all others
        ''' are ignored.
        ''' </summary>
        Shared Sub ReadXMLlist(ByRef wn As XmlNode, ByRef L As List(Of FootingPile))
            L.Clear()
            For Each x As XmlNode In wn.ChildNodes
                Select Case x.LocalName
                    Case "FootingPile"
                        Dim f1 As New FootingPile
                        f1.ReadFromXML(x)
                        L.Add(f1)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Numeric and Boolean fields are written through implicit string conversion, which
        ''' ReadFromXML reverses with the same implicit conversion.
        ''' </summary>
        Sub WriteToXML(ByRef w As XmlWriter)
            w.WriteStartElement("FootingPile")
            w.WriteAttributeString("ID", MyPile.MyPile.Name)
            w.WriteElementString("localX", localX)
            w.WriteElementString("localY", localY)
            w.WriteElementString("localROT", localROT)
            w.WriteElementString("PileIsFixed", PileIsFixed)
            MyPile.MyPile.WriteToXML(w, MyPile.MyPile.Name)
            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Elements that are missing leave their fields unchanged. The nested pile is read only
        ''' from a child named "HelicalPile".
        ''' </summary>
        Sub ReadFromXML(ByRef XL As XmlNode)

            For Each x As XmlNode In XL.ChildNodes
                Select Case x.LocalName
                    Case "localX"
                        localX = x.InnerText
                    Case "localY"
                        localY = x.InnerText
                    Case "localROT"
                        localROT = x.InnerText
                    Case "HelicalPile"
                        MyPile.MyPile.ReadFromXML(x)
                    Case "PileIsFixed"
                        PileIsFixed = x.InnerText
                End Select

            Next
        End Sub
        ''' <summary>
        ''' Name of pile, simply requires a pile along the row (it takes the pile no matter which one) and it will detect if it is helical or not
        ''' </summary>
        Function GetPileName(ByRef HelicalAnchors() As Helical_Anchor, ByRef NonHelicalSections As List(Of Object)) As String
            ' Helical piles take their name from the anchor at Index; other piles take it from the
            ' section of the first segment. Any failure, such as an index out of range, returns
            ' "N/A".
            Try
                If MyPile.IsHelical = True Then
                    Return HelicalAnchors(MyPile.MyPile.Index).Name
                Else
                    Return NonHelicalSections(MyPile.MyPile.Li(0).NonHelicalIndex).Name
                End If
            Catch ex As Exception
                Return "N/A"
            End Try

        End Function
        ''' <summary>
        ''' Same lookup as the overload above, but it reads the Project3D collections instead of
        ''' parameters.
        ''' </summary>
        Function GetPileName() As String
            Try
                If MyPile.IsHelical = True Then
                    Return Project3D.HelicalAnchors(MyPile.MyPile.Index).Name
                Else
                    Return Project3D.NonHelicalSections(MyPile.MyPile.Li(0).NonHelicalIndex).Name
                End If
            Catch ex As Exception
                Return "N/A"
            End Try

        End Function
        ''' <summary>
        ''' Drops the head elevation by length times the sine of the angle in degrees. For example
        ''' Z=0 and length 10 give -10 at 90° and -5 at 30°.
        ''' </summary>
        Function GetPileTipElevation() As Double
            Dim PileLength As Double = MyPile.MyPile.GetLength
            Dim TipZ As Double = MyPile.Z - PileLength * Math.Sin(Mod_Math.RAD(MyPile.MyPile.Angle))
            Return TipZ
        End Function
        Function Pile() As Helical_Pile
            Return MyPile.MyPile
        End Function
        ''' <summary>
        ''' Plan offsets scale by the length factor; embedment and plate sizes scale by the
        ''' dimension factor. Plates are scaled only when positive. Embedment is always scaled, but
        ''' after rounding any negative result is reset, for example -1*25.4=-25.4 becomes -1 again.
        ''' Without rounding it stays negative but not -1.
        ''' </summary>
        Sub ModifyUnits(ByRef u As ModMain.UnitConversion, ByRef DoRound As Boolean)
            localX *= u.L
            localY *= u.L
            If DoRound = True Then
                localY = Math.Round(localY, u.rL)
                localX = Math.Round(localX, u.rL)
            End If
            MyPile.ModifyUnits(u, DoRound)
            EmbedmentIntoCap *= u.D
            If PlateB > 0 Then PlateB *= u.D
            If PlateT > 0 Then PlateT *= u.D
            If DoRound Then
                EmbedmentIntoCap = Math.Round(EmbedmentIntoCap, u.rD)
                If EmbedmentIntoCap < 0 Then EmbedmentIntoCap = -1
                If PlateB > 0 Then PlateB = Math.Round(PlateB, u.rD)
                If PlateT > 0 Then PlateT = Math.Round(PlateT, u.rD)
            End If
        End Sub
        ''' <summary>
        ''' Returns the point at distance L down the pile axis from its head. The horizontal part
        ''' L·cos(angle) runs opposite to the direction of localROT plus the footing rotation. For
        ''' example, angle 90 gives the same X and Y with Z-L; angle 0 with zero rotation gives X-L.
        ''' </summary>
        Function GetNodePositionAtLength(ByRef FOOTING_THETA_DEG As Double, ByRef L As Double) As NODE
            Dim ANGLE_RAD As Double
            Dim TotalTHETA_DEG As Double = Me.localROT + FOOTING_THETA_DEG
            ANGLE_RAD = Mod_Math.RAD(TotalTHETA_DEG)
            Dim TempN As New NODE(False)
            TempN.X = MyPile.X - L * Math.Cos(Mod_Math.RAD(MyPile.Angle)) * Math.Cos(ANGLE_RAD)
            TempN.Y = MyPile.Y - L * Math.Cos(Mod_Math.RAD(MyPile.Angle)) * Math.Sin(ANGLE_RAD)
            TempN.Z = MyPile.Z - L * Math.Sin(Mod_Math.RAD(MyPile.Angle))
            Return TempN
        End Function
    End Class
    ''' <summary>
    ''' A straight wall segment from N1 to N2, together with its result records.
    ''' </summary>
    Public Class PerimeterWall
        Public N1 As New NODE(False)
        Public N2 As New NODE(False)
        Public RES As New List(Of WallResults)
        Function GetAngle() As Double
            Return Mod_Math.FindAnglefromX(N1, N2)
        End Function
        ''' <summary>
        ''' normal for node N1-N2 meaning a node which is along the line but it is toward positive +90 deg about N1.
        ''' </summary>
        ''' <returns></returns>
        Function GetNormalAngle() As Double
            ' Returns the segment angle minus π/2 in radians; a wall running along +Y (π/2) gives
            ' 0.
            Return Mod_Math.FindAnglefromX(N1, N2) - Math.PI / 2
        End Function
        ''' <summary>
        ''' normal for node N1-N2 meaning a node which is along the line but it is toward positive +90 deg about N1.
        ''' </summary>
        ''' <returns></returns>
        Function GetNormalAngleDEG() As Double
            ' Same value as GetNormalAngle, converted to degrees.
            Return DEG(Mod_Math.FindAnglefromX(N1, N2) - Math.PI / 2)
        End Function
    End Class
End Module
Public Module MOD_Loads
    ''' <summary>
    ''' One set of member forces. MxDL and MyDL are not touched by the text routines below.
    ''' </summary>
    Public Structure BeamLoad
        Public P As Double
        Public Mx As Double
        Public Myy As Double
        Public MxDL As Double
        Public MyDL As Double
        Public Vx As Double
        Public Vy As Double
        Public T As Double
    End Structure
    ''' <summary>
    ''' Sets only the two moments, the axial force and the torsion; the shears and DL moments keep
    ''' their earlier values.
    ''' </summary>
    Sub ResetBeamLoads(ByRef MyL As BeamLoad, ByVal Mx As Double, ByVal Myy As Double, ByVal P As Double, ByVal T As Double)
        MyL.Mx = Mx
        MyL.Myy = Myy
        MyL.P = P
        MyL.T = T
    End Sub
    ''' <summary>
    ''' Appends one line, Mx,Myy,P,T,Vx,Vy, ending with vbNewLine; StringToBeamLoad reads fields in
    ''' this same order.
    ''' </summary>
    Sub BeamLoadToString(ByRef e As String, ByRef L As BeamLoad)
        e += L.Mx & "," & L.Myy & "," & L.P & "," & L.T & "," & L.Vx & "," & L.Vy
        e += vbNewLine
    End Sub
    ''' <summary>
    ''' Reads six fields starting at nST and returns the index where the next record begins, so
    ''' records can be read one after another. The cursor moves by the length of each parsed value's
    ''' ToString plus one separator, so each field's text must match that form. For example, field
    ''' "1.5" moves the cursor 4 places, but "1.50" would misalign it.
    ''' </summary>
    Function StringToBeamLoad(ByRef e As String, ByVal nST As Integer, ByRef L As BeamLoad) As Integer
        Dim s As String
        Dim CHECK As Integer = e.Length - 1
        Dim n1 As Integer = nST
        L.Mx = GetTextToChar(e, n1, CHECK, ",", True)
        s = L.Mx.ToString
        n1 += s.Length + 1
        L.Myy = GetTextToChar(e, n1, CHECK, ",", True)
        s = L.Myy.ToString
        n1 += s.Length + 1
        L.P = GetTextToChar(e, n1, CHECK, ",", True)
        s = L.P.ToString
        n1 += s.Length + 1
        L.T = GetTextToChar(e, n1, CHECK, ",", True)
        s = L.T.ToString
        n1 += s.Length + 1
        L.Vx = GetTextToChar(e, n1, CHECK, ",", True)
        s = L.Vx.ToString
        n1 += s.Length + 1
        L.Vy = GetTextToChar(e, n1, CHECK, vbNewLine, True)
        s = L.Vy.ToString
        ' Adds 2 because vbNewLine is two characters, carriage return and line feed.
        n1 += s.Length + 2
        Return n1

    End Function
End Module

End Namespace
