' Adds to the partial Footing class. It sums a footing's loads for one stage along X, along Y and
' axially, either from its own per-stage arrays or from its attached load groups, linear loads and
' area loads. It turns those sums into +1/−1 sign flags for each direction. It also writes
' footings to XML and reads them back. GetPositiveLoadingDirections depends on the three load
' getters, and the list writer calls WriteToXML once for each footing.
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.MOD_SlabStrip
Imports DEEPEX2014.MOD_LoadGroup

Namespace DEEPEX2014
Partial Module MOD_Footings


    Partial Public Class Footing




        ''' <summary>
        ''' Returns the total X load for stage MyN. When IncludeSideWalls is True, the side-wall
        ''' load's X component is added on top.
        ''' </summary>
        Public Function GetLoadX(ByRef MyN As Integer, Optional IncludeSideWalls As Boolean = False) As Double
            Dim x = 0.0
            ' LoadingMode 0 reads the stored per-stage array Vx. Mode 1 builds the total from
            ' attached loads. Any other mode gives 0 before side walls are added.
            If Me.LoadingMode = 0 Then
                x = Me.Vx(MyN)
            ElseIf Me.LoadingMode = 1 Then
                For Each MYgrp As MOD_LoadGroup.LoadGroup In Me.MyLoads
                    For Each ld As MOD_TrapLoadGroup.BasicLoad In MYgrp.MyLoads
                        ' Clamps the stage index to the last entry of the load's VAL list. For
                        ' example, MyN = 5 with VAL.Count = 3 gives i = 2, so the last stored
                        ' stage is reused. Only loads active at that index are added.
                        Dim i = Math.Min(MyN, ld.VAL.Count - 1)
                        If ld.IsActive(i) Then
                            x = x + ld.FX(i)
                        End If
                    Next
                Next
                ' Only linear loads with ForceType 2 count toward X. Type 1 feeds GetLoadY and
                ' type 0 feeds GetLoadAxial.
                For Each elld As MOD_LineLoading.LinearLoad In Me.MyLinearLoads
                    If elld.ForceType = 2 Then
                        x = x + elld.GetTotalLoad(MyN)
                    End If
                Next
            End If

            ' The side-wall term is added in every loading mode, including mode 0.
            If IncludeSideWalls Then
                x = x + MOD_DeepCalculator.DeepCalculator.GetTotalSideWallLoad(Me, MyN).X
            End If

            Return x
        End Function
        ''' <summary>
        ''' Same pattern as GetLoadX, but for Y. In mode 1, FY is read at MyN directly for every
        ''' basic load, with no index clamp and no IsActive check.
        ''' </summary>
        Public Function GetLoadY(ByRef MyN As Integer, Optional IncludeSideWalls As Boolean = False) As Double


            Dim y As Double = 0.0
            If Me.LoadingMode = 0 Then
                y = Me.Vy(MyN)
            ElseIf Me.LoadingMode = 1 Then

                For Each MYgrp As MOD_LoadGroup.LoadGroup In Me.MyLoads
                    For Each ld As MOD_TrapLoadGroup.BasicLoad In MYgrp.MyLoads
                        y = y + ld.FY(MyN)

                    Next
                Next

                For Each elld As MOD_LineLoading.LinearLoad In Me.MyLinearLoads
                    If elld.ForceType = 1 Then
                        y = y + elld.GetTotalLoad(MyN)
                    End If
                Next
            End If

            If IncludeSideWalls Then
                y = y + MOD_DeepCalculator.DeepCalculator.GetTotalSideWallLoad(Me, MyN).Y
            End If


            Return y

        End Function

        ''' <summary>
        ''' Axial (Z) total for stage MyN. Unlike X and Y, it never includes side walls and it also
        ''' sums area loads.
        ''' </summary>
        Public Function GetLoadAxial(ByRef MyN As Integer, Optional IncludeSideWalls As Boolean = False) As Double
            Dim axial As Double = 0.0
            If Me.LoadingMode = 0 Then
                axial = Me.P(MyN)
            ElseIf Me.LoadingMode = 1 Then
                For Each MYgrp As MOD_LoadGroup.LoadGroup In Me.MyLoads
                    For Each ld As MOD_TrapLoadGroup.BasicLoad In MYgrp.MyLoads
                        ' Uses the same stage clamp as GetLoadX, but adds FZ whether or not the
                        ' load is active.
                        Dim i = Math.Min(MyN, ld.VAL.Count - 1)
                        axial = axial + ld.FZ(i)
                    Next
                Next
                For Each elld As MOD_LineLoading.LinearLoad In Me.MyLinearLoads
                    If elld.ForceType = 0 Then
                        axial = axial + elld.GetTotalLoad(MyN)
                    End If
                Next
                For Each eld As MOD_AreaLoad.AreaLoad In Me.MyAreaLoads
                    ' An area load adds its pressure times the area it covers on this footing. For
                    ' example, q = 10 over an area of 4 adds 40.
                    axial = axial + eld.q(MyN) * eld.GetArea(Me)
                Next
            End If


            Return axial
        End Function
        ''' <summary>
        ''' Sets POS_DIRZ, POS_DIRX and POS_DIRY to +1 or −1 from the signs of the footing's axial,
        ''' X and Y loads at stage iST. A zero load counts as positive.
        ''' </summary>
        Public Sub GetPositiveLoadingDirections(ByRef iST As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef POS_DIRZ As Integer, ByRef POS_DIRX As Integer, ByRef POS_DIRY As Integer)

            ' This first check can only set POS_DIRZ to −1. The value is always overwritten after
            ' the load groups are recalculated below.
            Dim mypos As Double = Me.GetLoadAxial(iST, False)
            If mypos < 0 Then
                POS_DIRZ = -1
            End If
            ' In mode 1, every load group is recalculated for design section DS first, so the X, Y
            ' and axial sums read afterwards come from current values.
            If Me.LoadingMode = 1 Then
                For Each myg As LoadGroup In Me.MyLoads
                    myg.CalculateAllLoadsAllStages(DS, -1)
                Next
            End If
            Dim myLDX As Double = 0
            Dim myLDY As Double = 0
            ' If the X sum throws, for example while computing side-wall loads, it is treated as
            ' zero, which gives POS_DIRX = 1. The Y sum is handled the same way.
            Try
                myLDX = Me.GetLoadX(iST, True)
            Catch ex As Exception
                myLDX = 0
            End Try
            If myLDX >= 0 Then
                POS_DIRX = 1
            Else
                POS_DIRX = -1
            End If
            Try
                myLDY = Me.GetLoadY(iST, True)
            Catch ex As Exception
                myLDY = 0
            End Try
            If myLDY >= 0 Then
                POS_DIRY = 1
            Else
                POS_DIRY = -1
            End If

            ' Recomputed after the load groups are updated. This value alone decides the final Z
            ' direction.
            mypos = Me.GetLoadAxial(iST, False)
            If mypos >= 0 Then
                POS_DIRZ = 1
            Else
                POS_DIRZ = -1
            End If
        End Sub
        ''' <summary>
        ''' Writes one GENNAME element with the given ID and nests each footing inside it as a
        ''' "Footing" element.
        ''' </summary>
        Public Shared Sub WriteListToXML(ByRef wn As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef L As List(Of Footing))

            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            ' Starts at −1 so the first footing gets ID 0. A list of three footings is written
            ' with IDs 0, 1 and 2, in list order.
            Dim gg As Integer = -1
            For Each a As Footing In L
                gg = gg + 1
                a.WriteToXML(wn, "Footing", gg)
            Next


            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Replaces the contents of L with footings rebuilt from the "Footing" nodes in wn. Nodes
        ''' with any other name are skipped, so an empty or unmatched node list leaves L empty.
        ''' </summary>
        Public Shared Sub ReadListFromXML(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of Footing))

            L.Clear()
            For Each xnod As Xml.XmlNode In wn
                Dim sname As String = xnod.LocalName
                Select Case sname
                    Case "Footing"
                        ' Creates the footing with the False constructor argument, then fills it
                        ' from the node's children.
                        Dim MyF As New Footing(False)
                        MyF.ReadXML(xnod.ChildNodes)
                        L.Add(MyF)
                End Select
            Next

        End Sub


        ''' <summary>
        ''' Writes every persisted field of this footing as child elements of one GENNAME element.
        ''' Non-string values are passed to WriteElementString through implicit conversion to
        ''' String.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("Name", Name)
            w.WriteElementString("TAG", TAG)
            w.WriteElementString("Shape", Shape)
            w.WriteElementString("x", x)

            ' The z array is written between x and y, not next to the other per-stage arrays.
            WriteDoubleArrayToXM(w, "z", z, "array")
            w.WriteElementString("y", y)
            w.WriteElementString("T", T)
            w.WriteElementString("L", L)
            w.WriteElementString("Bx", Bx)
            w.WriteElementString("By", By)
            w.WriteElementString("r", r)
            w.WriteElementString("chamfer", chamfer)

            w.WriteElementString("Dx", Dx)
            w.WriteElementString("Dy", Dy)
            w.WriteElementString("nMin", nMin)
            w.WriteElementString("Dyw", Dyw)

            w.WriteElementString("IsRectangular", Me.IsRectangular)
            w.WriteElementString("IsCircular", Me.IsCircular)

            WriteBooleanArrayToXM(w, "IsActive", IsActive, "array")

            w.WriteElementString("IsSurface", IsSurface)
            WriteBooleanArrayToXM(w, "TreatAsPointLoad", TreatAsPointLoad, "array")
            WriteBooleanArrayToXM(w, "AverageLoad", AverageLoad, "array")
            WriteDoubleArrayToXM(w, "P", P, "array")
            WriteDoubleArrayToXM(w, "Vx", Vx, "array")
            WriteDoubleArrayToXM(w, "Vy", Vy, "array")
            WriteDoubleArrayToXM(w, "Mx", Mx, "array")
            WriteDoubleArrayToXM(w, "Myy", Myy, "array")

            w.WriteElementString("THETA", THETA)

            w.WriteElementString("WallIndex", WallIndex)
            w.WriteElementString("ElasticityEquation", ElasticityEquation)
            FootingPile.WriteXMLlist(w, Piles, "Piles", "FootingPileList")
            w.WriteElementString("PilesAreFixed", PilesAreFixed)
            w.WriteElementString("PileCapLatLoadSharePercent", PileCapLatLoadSharePercent)
            ' UserPerimeter is wrapped in an extra outer element, inside which the perimeter
            ' writes its own "UserPerimeter" element.
            w.WriteStartElement("UserPerimeter")
            Me.UserPerimeter.WriteToXML(w, "UserPerimeter", "SurfaceLine")
            w.WriteEndElement()

            WriteDoubleArrayToXM(w, "Torsion", Torsion, "array")

            ' The LoadingMode value is stored under the tag "LoadingModel", so any reader has to
            ' use that name.
            w.WriteElementString("LoadingModel", LoadingMode)
            w.WriteElementString("LateralGroupMode", LateralGroupMode)
            w.WriteElementString("VerticalGroupMode", VerticalGroupMode)

            w.WriteElementString("TreatAsPileRaft", TreatAsPileRaft)
            w.WriteElementString("PileRaftPileMethod", PileRaftPileMethod)
            w.WriteElementString("PileRaftSoilSpringMethod", PileRaftSoilSpringMethod)
            w.WriteElementString("PileRaftLateralResMethod", PileRaftLateralResMethod)
            w.WriteElementString("RigidPerimeterConnection", RigidPerimeterConnection)
            w.WriteElementString("IgnorePileCapWeight", IgnorePileCapWeight)
            w.WriteElementString("ConcMatIndex", ConcMatIndex)
            w.WriteElementString("RebarMatIndex", RebarMatIndex)
            w.WriteElementString("MaterialType", MaterialType)
            w.WriteElementString("SteelMatIndex", SteelMatIndex)
            ' The wrapper element is written even when the list is empty. Each item receives its
            ' list index as its ID.
            w.WriteStartElement("RestrainSlabSprings")
            If Me.RestrainSlabSprings.Count > 0 Then
                For ii = 0 To Me.RestrainSlabSprings.Count - 1
                    Me.RestrainSlabSprings(ii).WriteToXML(w, ii)
                Next
            End If
            w.WriteEndElement()

            w.WriteStartElement("AreaLoads")
            If Me.MyAreaLoads.Count > 0 Then
                For ii = 0 To Me.MyAreaLoads.Count - 1
                    Me.MyAreaLoads(ii).WriteToXml(w, ii)
                Next
            End If
            w.WriteEndElement()

            w.WriteStartElement("LinearLoads")
            If Me.MyLinearLoads.Count > 0 Then
                For ii = 0 To Me.MyLinearLoads.Count - 1
                    Me.MyLinearLoads(ii).WriteToXml(w, ii)
                Next
            End If
            w.WriteEndElement()

            ' Preferred reinforcement options and slab strips are written in their own nested
            ' formats, followed by the slab and side-wall settings.
            Me.PreferredReinforcements.WriteToXML(w, "Opts", "PrefferedReinforcements")
            SlabStrip.WriteXMLlist(w, Me.SlabStrips, "SlabStrips", "SlabStrips")
            w.WriteElementString("TreatAsSlab", TreatAsSlab)
            w.WriteElementString("UseSideWalls", UseSideWalls)
            w.WriteElementString("Hwalls", Hwalls)
            w.WriteElementString("Twalls", Twalls)

            ' Closes the GENNAME element opened at the start of this method.
            w.WriteEndElement()
        End Sub

    End Class
End Module
End Namespace
