' Holds tunnel model data: an excavation perimeter with per-stage pressures and active states,
' concrete filler placement settings, fire options keyed by stage number, and internal line loads.
' Each class writes itself to XML with WriteToXML and reads it back with ReadXML, which matches
' child element names, so the element names in each pair must stay in step. ModifyUnits scales
' lengths and pressures by a UnitConversion and optionally rounds them. Per-stage data is held in
' lists of entries keyed by a stage number, where the entry at or before a requested stage decides
' the state there.
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_UtilityLines
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_Tunnels


    Partial Public Class ExtractionPerimeter
        ''' <summary>
        ''' Free text label, written to and read from the TAG element.
        ''' </summary>
        Public TAG As String

        ''' <summary>
        ''' Converts the perimeter through its own ModifyUnits, then scales the stage pressures by
        ''' u.S and their depth gradients by u.g. PER is used without a Nothing check, so it must be
        ''' set before this is called.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As UnitConversion, ByVal DoRound As Boolean)

            PER.ModifyUnits(u, DoRound)

            For Each it In StageProperties
                it.InternalPressure *= u.S
                it.facePressure *= u.S
                it.InternalPressure_dp_dz *= u.g
                it.facePressure_dp_dz *= u.g
            Next

            ' Only the two pressures are rounded, to one decimal more than u.rF; the gradients
            ' keep full precision.
            If DoRound = True Then

                For Each it In StageProperties
                    it.InternalPressure = Math.Round(it.InternalPressure, u.rF + 1)
                    it.facePressure = Math.Round(it.facePressure, u.rF + 1)
                Next


            End If

        End Sub

        ''' <summary>
        ''' PER and StageProperties are written only when set, so a saved element may lack them;
        ''' ReadXML then keeps the existing PER and leaves StageProperties empty.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, ByRef GenName As String)

            w.WriteStartElement(GenName)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("TAG", TAG)

            If PER IsNot Nothing Then

                PER.WriteToXML(w, "PER", "PERIM")

            End If

            If StageProperties IsNot Nothing Then

                ItemStageProperties.WriteXMLlist(w, StageProperties, "StageProperties")

            End If

            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Expects the child nodes of the element written by WriteToXML. StageProperties must
        ''' already exist, because it is cleared first, so a reload replaces the stage list rather
        ''' than appending to it. Unknown element names are ignored.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)


            StageProperties.Clear()

            For Each w As XmlNode In wl


                Select Case w.LocalName

                    Case "TAG"
                        TAG = w.InnerText

                    Case "PER"

                        ' A new perimeter is built only when a PER element is present; otherwise
                        ' the current PER stays.
                        PER = New PerimeterLine3D
                        PER.ReadXML(w)

                    Case "StageProperties"

                        ItemStageProperties.ReadXMLlist(w.ChildNodes, StageProperties)

                End Select

            Next


        End Sub

        ''' <summary>
        ''' Scales the perimeter about NodeREF by mx and mz; unlike ProjectToDirectionAngle it needs
        ''' PER to be set.
        ''' </summary>
        Public Sub Resize(ByRef mx As Double, ByRef mz As Double, ByRef NodeREF As Node3D)
            PER.Resize(mx, mz, NodeREF)
        End Sub


        Public Sub ProjectToDirectionAngle(ByVal AngleRAD As Double, ByRef NodeREF As Node3D)
            If PER Is Nothing Then Exit Sub
            PER.ProjectToDirectionAngle(AngleRAD, NodeREF)
        End Sub

        ''' <summary>
        ''' Returns the highest stage number among the stage entries, or 0 when there are none;
        ''' entries at stages 0, 3 and 5 give 5.
        ''' </summary>
        Public Function ReturnMaxNumberOfStages() As Integer

            ReturnMaxNumberOfStages = 0

            For Each it In StageProperties
                ReturnMaxNumberOfStages = Math.Max(it.MyN, ReturnMaxNumberOfStages)
            Next

        End Function

        ''' <summary>
        ''' Highest stage number over all perimeters in L, found by calling the instance overload on
        ''' each one; an empty list gives 0.
        ''' </summary>
        Public Shared Function ReturnMaxNumberOfStages(ByRef L As System.Collections.Generic.List(Of ExtractionPerimeter)) As Integer

            ReturnMaxNumberOfStages = 0

            For Each ext In L
                ReturnMaxNumberOfStages = Math.Max(ReturnMaxNumberOfStages, ext.ReturnMaxNumberOfStages)
            Next

        End Function

        ''' <summary>
        ''' Lowest Z over the perimeter points, or 0 when there are no points; points with Z of 5,
        ''' -2 and 3 give -2.
        ''' </summary>
        Public Function FindMinElevation() As Double

            If PER.PT.Count = 0 Then Return 0


            FindMinElevation = PER.PT(0).Z


            For i = 0 To PER.PT.Count - 1

                FindMinElevation = Math.Min(FindMinElevation, PER.PT(i).Z)

            Next

        End Function

        ''' <summary>
        ''' Highest Z over the perimeter points, or 0 when there are no points.
        ''' </summary>
        Public Function FindMaxElevation() As Double

            If PER.PT.Count = 0 Then Return 0

            FindMaxElevation = PER.PT(0).Z


            For i = 0 To PER.PT.Count - 1

                FindMaxElevation = Math.Max(FindMaxElevation, PER.PT(i).Z)

            Next

        End Function

        ''' <summary>
        ''' Gives the stage entry that applies at stage MyN, as chosen by ItemStageProperties from
        ''' this perimeter's list.
        ''' </summary>
        Public Function ReturnItemStageCondition(ByRef MyN As Integer) As ItemStageProperties

            Return ItemStageProperties.ReturnItemLastApplicableUpToStage(StageProperties, MyN)

        End Function


        ''' <summary>
        ''' The arrays are resized to the point count and filled in point order; with no points n is
        ''' -1 and the arrays come back empty.
        ''' </summary>
        Public Sub GeneratePointArrays(ByRef x() As Double, ByRef y() As Double, ByRef z() As Double)

            Dim n As Integer = PER.PT.Count - 1

            ReDim x(n)
            ReDim y(n)
            ReDim z(n)

            For i = 0 To n
                x(i) = PER.PT(i).X
                y(i) = PER.PT(i).Y
                z(i) = PER.PT(i).Z
            Next


        End Sub

        ''' <summary>
        ''' Takes every iSTEP-th point, starting with the first. With 10 points and iSTEP 3, indices
        ''' 0, 3, 6 and 9 give 4 entries. The last point is included only when (count - 1) is a
        ''' multiple of iSTEP. iSTEP must be positive.
        ''' </summary>
        Public Sub GeneratePointArrays(ByRef x() As Double, ByRef y() As Double, ByRef z() As Double, ByRef iSTEP As Integer)

            Dim n As Integer = PER.PT.Count - 1
            Dim xL, yL, zL As New List(Of Double)

            For i = 0 To n Step iSTEP
                xL.Add(PER.PT(i).X)
                yL.Add(PER.PT(i).Y)
                zL.Add(PER.PT(i).Z)
            Next

            n = xL.Count - 1

            ReDim x(n)
            ReDim y(n)
            ReDim z(n)

            For i = 0 To n
                x(i) = CDbl(xL(i))
                y(i) = CDbl(yL(i))
                z(i) = CDbl(zL(i))
            Next


        End Sub


        ''' <summary>
        ''' Makes the perimeter active from stage MyN on, changing as little of the stage list as
        ''' possible. With no entries it adds one active entry at MyN. If the entry governing MyN
        ''' already reports active for the given isCUT, nothing changes. Otherwise that entry is
        ''' switched on when it sits exactly at MyN, or a copy of it is inserted at MyN. With
        ''' inactive entries at stages 0 and 4, activating stage 2 inserts an active copy of the
        ''' stage 0 entry, marked stage 2, between them.
        ''' </summary>
        Public Sub ActivateForStage(ByRef MyN As Integer, ByRef isCUT As Boolean)

            If StageProperties.Count = 0 Then

                Dim ni As New ItemStageProperties
                ni.MyN = MyN
                ni.StageActiveState = 1
                StageProperties.Add(ni)

            Else

                Dim y As Boolean

                y = ReturnItemStageCondition(MyN).ReturnIsActiveState(isCUT)

                If y = True Then

                    Exit Sub

                Else

                    Dim j As ItemStageProperties
                    j = ItemStageProperties.ReturnItemLastApplicableUpToStage(StageProperties, MyN)

                    If j.MyN = MyN Then

                        j.StageActiveState = 1

                    Else

                        Dim nps As New ItemStageProperties
                        ' The clone carries the governing entry's other settings, such as its
                        ' pressures, into stage MyN, so only the active state differs from that
                        ' stage on.
                        nps = j.Clone()
                        nps.StageActiveState = 1
                        nps.MyN = MyN
                        ' The copy goes directly after the entry that governed MyN, which places
                        ' it ahead of any entry for a later stage.
                        Dim i As Integer = ItemStageProperties.ReturnItemIndexApplicableUpToStage(StageProperties, MyN)
                        StageProperties.Insert(i + 1, nps)



                    End If

                End If

            End If

        End Sub


        ''' <summary>
        ''' Mirror of ActivateForStage. It turns the perimeter off from stage MyN on, by changing
        ''' the entry at MyN or by inserting an inactive copy of the governing entry. It leaves the
        ''' list unchanged when the perimeter is already inactive at MyN.
        ''' </summary>
        Public Sub DeActivateForStage(ByRef MyN As Integer, ByRef isCUT As Boolean)

            If StageProperties.Count = 0 Then

                Dim ni As New ItemStageProperties
                ni.MyN = MyN
                ni.StageActiveState = 0
                StageProperties.Add(ni)

            Else

                Dim y As Boolean

                y = ReturnItemStageCondition(MyN).ReturnIsActiveState(isCUT)

                If y = False Then

                    Exit Sub

                Else

                    Dim j As ItemStageProperties
                    j = ItemStageProperties.ReturnItemLastApplicableUpToStage(StageProperties, MyN)

                    If j.MyN = MyN Then

                        j.StageActiveState = 0
                    Else

                        Dim nps As New ItemStageProperties
                        nps = j.Clone()
                        nps.StageActiveState = 0
                        nps.MyN = MyN
                        Dim i As Integer = ItemStageProperties.ReturnItemIndexApplicableUpToStage(StageProperties, MyN)
                        StageProperties.Insert(i + 1, nps)

                    End If

                End If
            End If

        End Sub

        ''' <summary>
        ''' Returns a copy of every perimeter point with Y set to 0, which gives the outline in the
        ''' X-Z plane.
        ''' </summary>
        Public Function ReturnNode2D() As List(Of Node3D)

            ReturnNode2D = New List(Of Node3D)
            Dim n As Node3D


            For Each P In PER.PT

                n = P.Clone
                n.Y = 0
                ReturnNode2D.Add(n)

            Next

        End Function

    End Class

    ''' <summary>
    ''' Placement and material settings for concrete fill inside a tunnel. PositionDefinition
    ''' chooses how HTOTAL and H2 are read when GetZc and GetZc2 turn them into elevations. The
    ''' filler can be placed in one or two stages, with a separate material index for each, and can
    ''' have a base opening of width BaseOpenW and height BaseOpenH.
    ''' </summary>
    Public Class TunnelFillerSettings

        Public IsTwoStage As Boolean

        Public PositionDefinition As Integer = 0
        Public Const POS_FROM_INNER_LINING As Integer = 0
        Public Const POS_FROM_CENTER As Integer = 1
        Public Const POS_GIVEN_ELEVATION As Integer = 2

        Public HTOTAL As Double = 0
        Public H2 As Double = 0
        Public RTOP As Double = 0
        Public Z As Double
        Public ConcMatIndex1 As Integer
        Public ConcMatIndex2 As Integer

        Public BaseOpeningType As Integer = 0
        Public Const BASE_OPEN_SINGLE As Integer = 1
        Public BaseOpenH As Double
        Public BaseOpenW As Double


        Public RotationDEG As Double = 0


        Public Function Clone() As TunnelFillerSettings

            Clone = New TunnelFillerSettings
            Clone.IsTwoStage = IsTwoStage
            Clone.PositionDefinition = PositionDefinition
            Clone.HTOTAL = HTOTAL
            Clone.H2 = H2
            Clone.RTOP = RTOP
            Clone.Z = Z
            Clone.ConcMatIndex1 = ConcMatIndex1
            Clone.ConcMatIndex2 = ConcMatIndex2
            Clone.BaseOpeningType = BaseOpeningType
            Clone.BaseOpenH = BaseOpenH
            Clone.BaseOpenW = BaseOpenW
            Clone.RotationDEG = RotationDEG

        End Function

        Public Sub getCenterPoints(ByRef xcFiller As List(Of Double), ByRef ycFiller As List(Of Double), ByRef rotFiller As List(Of Double), ByRef xc As Double, ByRef yc As Double, ByRef r As Double)

            If IsTwoStage = True Then

            Else


            End If


        End Sub


        ''' <summary>
        ''' Elevation of the filler level. With zc 10, R 3 and HTOTAL 2, POS_FROM_CENTER gives 10 -
        ''' 2 = 8. POS_FROM_INNER_LINING measures up from zc - R, so it gives 10 - 3 + 2 = 9.
        ''' POS_GIVEN_ELEVATION returns Z as it stands. Any other PositionDefinition returns 0.
        ''' </summary>
        Public Function GetZc(ByRef zc As Double, ByRef R As Double) As Double

            If PositionDefinition = POS_GIVEN_ELEVATION Then

                GetZc = Z

            ElseIf PositionDefinition = POS_FROM_CENTER Then

                GetZc = zc - HTOTAL

            ElseIf PositionDefinition = POS_FROM_INNER_LINING Then

                GetZc = zc - R + HTOTAL

            End If

        End Function

        ''' <summary>
        ''' Same rules as GetZc but driven by H2. With POS_GIVEN_ELEVATION, H2 itself is returned as
        ''' the elevation, not Z.
        ''' </summary>
        Public Function GetZc2(ByRef zc As Double, ByRef R As Double) As Double

            If PositionDefinition = POS_GIVEN_ELEVATION Then

                GetZc2 = H2

            ElseIf PositionDefinition = POS_FROM_CENTER Then

                GetZc2 = zc - H2

            ElseIf PositionDefinition = POS_FROM_INNER_LINING Then

                GetZc2 = zc - R + H2

            End If

        End Function

        ''' <summary>
        ''' Writes one element per field, and ReadXML reads back each of these names.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "TunnelFillerSettings")

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("IsTwoStage", IsTwoStage)
            w.WriteElementString("PositionDefinition", PositionDefinition)
            w.WriteElementString("HTOTAL", HTOTAL)
            w.WriteElementString("H2", H2)
            w.WriteElementString("RTOP", RTOP)
            w.WriteElementString("Z", Z)
            w.WriteElementString("ConcMatIndex1", ConcMatIndex1)
            w.WriteElementString("ConcMatIndex2", ConcMatIndex2)
            w.WriteElementString("BaseOpeningType", BaseOpeningType)
            w.WriteElementString("BaseOpenH", BaseOpenH)
            w.WriteElementString("BaseOpenW", BaseOpenW)
            w.WriteElementString("RotationDEG", RotationDEG)


            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Fields whose element is missing keep their current values.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each w As Xml.XmlNode In wn

                Select Case w.LocalName

                    Case "IsTwoStage"
                        IsTwoStage = CBool(w.InnerText)
                    Case "PositionDefinition"
                        PositionDefinition = CInt(w.InnerText)
                    Case "HTOTAL"
                        HTOTAL = CDbl(w.InnerText)
                    Case "H2"
                        H2 = CDbl(w.InnerText)
                    Case "RTOP"
                        RTOP = CDbl(w.InnerText)
                    Case "Z"
                        Z = CDbl(w.InnerText)
                    Case "ConcMatIndex1"
                        ConcMatIndex1 = CInt(w.InnerText)
                    Case "ConcMatIndex2"
                        ConcMatIndex2 = CInt(w.InnerText)
                    Case "BaseOpeningType"
                        BaseOpeningType = CInt(w.InnerText)
                    Case "BaseOpenH"
                        BaseOpenH = CDbl(w.InnerText)
                    Case "BaseOpenW"
                        BaseOpenW = CDbl(w.InnerText)
                    Case "RotationDEG"
                        RotationDEG = CDbl(w.InnerText)

                End Select

            Next

        End Sub

        ''' <summary>
        ''' Only lengths are scaled by u.L and rounded to u.rL decimals; RotationDEG, the material
        ''' indices and the flags are unchanged.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As UnitConversion, ByVal DoRound As Boolean)

            H2 *= u.L
            HTOTAL *= u.L
            RTOP *= u.L
            Z *= u.L
            BaseOpenH *= u.L
            BaseOpenW *= u.L

            If DoRound = True Then

                H2 = Math.Round(H2, u.rL)
                HTOTAL = Math.Round(HTOTAL, u.rL)
                RTOP = Math.Round(RTOP, u.rL)
                Z = Math.Round(Z, u.rL)
                BaseOpenH = Math.Round(BaseOpenH, u.rL)
                BaseOpenW = Math.Round(BaseOpenW, u.rL)

            End If

        End Sub

    End Class

    ''' <summary>
    ''' A fire setting that starts at StageNumber and stays in effect until an entry with a higher
    ''' stage number; FireRatingMin defaults to 240.
    ''' </summary>
    Public Class TunnelFireOptions

        Public StageNumber As Integer
        Public IsActive As Boolean
        Public FireRatingMin As Double = 240


        Public Function Clone() As TunnelFireOptions

            Clone = New TunnelFireOptions
            Clone.StageNumber = StageNumber
            Clone.IsActive = IsActive
            Clone.FireRatingMin = FireRatingMin

        End Function

        ''' <summary>
        ''' Each entry is written with its zero-based position in L as its ID.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of TunnelFireOptions), ByRef ID As String, Optional ByVal GENNAME As String = "TunnelFireOptionsList")

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            Dim i As Integer = -1

            For Each it In L
                i += 1
                it.WriteToXML(w, i, "TunnelFireOptions")
            Next


            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' T is cleared first, and only TunnelFireOptions elements are read, in document order.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef xl As Xml.XmlNodeList, ByRef T As List(Of TunnelFireOptions))

            T.Clear()

            For Each w As Xml.XmlNode In xl

                Select Case w.LocalName

                    Case "TunnelFireOptions"

                        Dim e As New TunnelFireOptions

                        e.ReadXML(w.ChildNodes)
                        T.Add(e)


                End Select

            Next


        End Sub


        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "TunnelFireOptions")

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("StageNumber", StageNumber)
            w.WriteElementString("IsActive", IsActive)
            w.WriteElementString("FireRatingMin", FireRatingMin)
            w.WriteEndElement()


        End Sub


        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)

            For Each w As Xml.XmlNode In wn

                Select Case w.LocalName

                    Case "StageNumber"
                        StageNumber = CInt(w.InnerText)
                    Case "IsActive"
                        IsActive = CBool(w.InnerText)
                    Case "FireRatingMin"
                        FireRatingMin = CDbl(w.InnerText)

                End Select

            Next


        End Sub

        ''' <summary>
        ''' Picks the entry with the highest StageNumber not above MyN. Because of the &gt;= test,
        ''' the later of two equal stages wins: stages 0, 3, 3 and 7 with MyN 5 give index 2.
        ''' Returns Nothing when L is empty or every entry starts after MyN.
        ''' </summary>
        Public Shared Function ReturnLastPropertiesAtStage(ByRef MyN As Integer, ByRef L As List(Of TunnelFireOptions)) As TunnelFireOptions
            If L.Count = 0 Then Return Nothing
            Dim c, best, minS As Integer
            c = -1
            best = -1
            minS = -1
            For Each w In L
                c += 1
                If w.StageNumber <= MyN And w.StageNumber >= minS Then
                    minS = w.StageNumber
                    best = c
                End If
            Next
            If best < 0 Then Return Nothing
            Return L(best)
        End Function

        ''' <summary>
        ''' Makes room for a new stage after MyN by moving every entry for a later stage up by one;
        ''' entries at MyN itself stay put.
        ''' </summary>
        Public Shared Sub InsertStage(ByRef MyN As Integer, ByRef L As List(Of TunnelFireOptions))

            If L Is Nothing Then Exit Sub

            For Each it In L

                If it.StageNumber > MyN Then it.StageNumber += 1

            Next


        End Sub

        ''' <summary>
        ''' Removes entries for stage MyN and moves later stages down by one, so stages 1, 2 and 4
        ''' become 1 and 3 after deleting stage 2. The loops run backwards so RemoveAt does not skip
        ''' the item after a removed one. The last pass drops any entry left with a negative stage
        ''' number.
        ''' </summary>
        Public Shared Sub DeleteStage(ByRef MyN As Integer, ByRef L As List(Of TunnelFireOptions))

            Dim i As Integer

            For i = L.Count - 1 To 0 Step -1

                If L(i).StageNumber = MyN Then L.RemoveAt(i)

            Next

            For i = L.Count - 1 To 0 Step -1

                If L(i).StageNumber > MyN Then L(i).StageNumber -= 1

            Next

            For i = L.Count - 1 To 0 Step -1

                If L(i).StageNumber < 0 Then L.RemoveAt(i)

            Next


        End Sub


    End Class

    Partial Public Class TunnelInternalLoad

        Public PositionLeft As Boolean
        ''' <summary>
        ''' Offset of the load from the tunnel center elevation.
        ''' </summary>
        Public OffsetFromCenterEL As Double = 0
        ''' <summary>
        ''' The line load this object positions inside the tunnel; stage changes are passed on to
        ''' it.
        ''' </summary>
        Public MyL As New LineLoad
        Public UseDistributionWidth As Boolean = True
        ''' <summary>
        ''' Defaults to 1, or to 3 when the MyU constructor is called with 1.
        ''' </summary>
        Public DistributionWidth As Double = 1


        Public Sub New()
        End Sub


        Public Sub New(ByVal MyU As Integer)
            If MyU = 1 Then DistributionWidth = 3
        End Sub


        ''' <summary>
        ''' The load is copied into the clone's own MyL through LineLoad.Copy.
        ''' </summary>
        Public Function Clone() As TunnelInternalLoad
            Clone = New TunnelInternalLoad
            Clone.PositionLeft = Me.PositionLeft
            MyL.Copy(Clone.MyL, False)
            Clone.DistributionWidth = Me.DistributionWidth
            Clone.OffsetFromCenterEL = Me.OffsetFromCenterEL
        End Function


        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "TunnelInternalLoad")

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("PositionLeft", CStr(PositionLeft))
            w.WriteElementString("OffsetFromCenterEL", CStr(OffsetFromCenterEL))
            w.WriteElementString("DistributionWidth", CStr(DistributionWidth))

            ' The line load is written as a nested element after the scalar fields.
            Me.MyL.WriteToXML(w, "MyL")
            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Fields whose element is missing keep their defaults; a LineLoad child is read into the
        ''' existing MyL.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)

            For Each w As Xml.XmlNode In wn

                Select Case w.LocalName

                    Case "PositionLeft"
                        PositionLeft = CBool(w.InnerText)
                    Case "DistributionWidth"
                        DistributionWidth = CDbl(w.InnerText)
                    Case "OffsetFromCenterEL"
                        OffsetFromCenterEL = CDbl(w.InnerText)
                    Case "LineLoad"
                        Me.MyL.ReadXML(w.ChildNodes)

                End Select

            Next

        End Sub


        ''' <summary>
        ''' Adds a stage to the line load's stage data.
        ''' </summary>
        Public Sub AddStage()
            MyL.AddStage()
        End Sub

        ''' <summary>
        ''' Resizes the line load's stage data to nST stages through RedimLineLoad.
        ''' </summary>
        Public Sub ResetStages(ByRef nST As Integer)
            RedimLineLoad(MyL, nST)
        End Sub

    End Class

End Module
End Namespace
