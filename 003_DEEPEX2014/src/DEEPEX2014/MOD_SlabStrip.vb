' Defines the data types behind slab strip design and punching shear results. A SlabStrip is a
' rectangle: two skeleton nodes plus a width. It owns SlabStripSegment pieces, and each piece
' carries design reinforcement sets, placed Rebar3D bars and force envelopes.
' RegenerateSegmentPositions turns local nodes into global ones by rotating and then translating
' them, and it must run before any point query, because PointIsWithin reads only the global nodes.
' Each WriteToXML/ReadXML pair round-trips through matching element names, so a name changed on
' one side must change on the other. The punching classes hold per-stage perimeters, and
' GenerateSummaryTable turns them into a string grid.
Imports System.Xml
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_ConcreteSections
Imports Clipper2Lib

Namespace DEEPEX2014
    ''' <summary>
    ''' Groups the strip, segment, rebar and punching-result types; as a module its members can be
    ''' reached without qualification by files that import it.
    ''' </summary>
    Public Module MOD_SlabStrip


        ''' <summary>
        ''' One slab strip: its rectangle is built from the skeleton N1–N2 and Width, and its
        ''' segments in Strips take their positions from that same skeleton.
        ''' </summary>
        Public Class SlabStrip
            Public Name As String = ""
            Public N1 As New Node3D          'SKELETON NODES
            Public N2 As New Node3D
            ''' <summary>
            ''' The global copies are overwritten by RegenerateSegmentPositions and are the only
            ''' nodes PointIsWithin reads, so they go stale after N1/N2 are edited until
            ''' regeneration runs again.
            ''' </summary>
            Public N1global As New Node3D
            Public N2global As New Node3D
            ''' <summary>
            ''' Full width across the strip; PointIsWithin places half of it on each side of the
            ''' skeleton line.
            ''' </summary>
            Public Width As Double = 1.0#
            Public Strips As New List(Of SlabStripSegment)

            Public DefaultSectionIndex As Integer
            Public UsePileRef As Boolean
            Public LocalRefDirectionRad As Double = 0
            Public RefPT As New Node3D
            Public PileRefTag As String
            Public PileRefIndex As Integer
            ''' <summary>
            ''' Clone does not copy these two ratios and WriteToXML does not write them, so a copy
            ''' or a reloaded strip has them at 0.
            ''' </summary>
            Public RAT_STR_MCAP As Double = 0
            Public RAT_STR_VCAP As Double = 0
            Public IsPileStrip As Boolean
            ''' <summary>
            ''' Nodes are cloned, and each segment is copied through SlabStripSegment.Clone, so
            ''' editing the copy's geometry leaves this strip unchanged.
            ''' </summary>
            Public Function Clone() As SlabStrip
                Dim s As New SlabStrip
                s.Name = Name
                s.N1 = N1.Clone
                s.N2 = N2.Clone
                s.Width = Width
                s.DefaultSectionIndex = DefaultSectionIndex
                s.UsePileRef = UsePileRef
                s.LocalRefDirectionRad = LocalRefDirectionRad
                s.RefPT = RefPT.Clone
                s.N1global = N1global.Clone
                s.N2global = N2global.Clone
                s.IsPileStrip = IsPileStrip
                s.PileRefTag = PileRefTag
                s.PileRefIndex = PileRefIndex
                For Each x As SlabStripSegment In Strips
                    s.Strips.Add(x.Clone)
                Next
                Return s
            End Function

            ''' <summary>
            ''' A Nothing list writes nothing, not even the wrapper element. Each strip gets its
            ''' zero-based position as its ID and is written under "SlabStrip", the only child name
            ''' ReadXMLlist accepts.
            ''' </summary>
            Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of SlabStrip), ByRef ID As String, Optional GENNAME As String = "SlabStripList")
                If IsNothing(L) Then Exit Sub
                w.WriteStartElement(GENNAME)
                w.WriteAttributeString("ID", ID)
                ' Starting at -1 makes the first strip's ID 0 after the increment; the integer is
                ' converted implicitly to the String ID parameter.
                Dim c As Integer = -1
                For Each itm In L
                    c += 1
                    itm.WriteToXML(w, c, "SlabStrip")
                Next
                w.WriteEndElement()
            End Sub
            ''' <summary>
            ''' Because L is ByRef, the caller's variable is rebound to a new list, so any old
            ''' content is dropped. Children with other names are ignored and file order is kept.
            ''' </summary>
            Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of SlabStrip))
                L = New List(Of SlabStrip)
                For Each n As XmlNode In wn
                    Select Case n.LocalName
                        Case "SlabStrip"
                            Dim c As New SlabStrip
                            c.ReadXML(n.ChildNodes)
                            L.Add(c)
                        Case Else

                    End Select
                Next
            End Sub

            ''' <summary>
            ''' Numbers and booleans are written through VB's implicit string conversion, and
            ''' ReadXML converts the text back the same way. The element names here are the Case
            ''' labels ReadXML matches.
            ''' </summary>
            Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional GENNAME As String = "SlabStrip")
                w.WriteStartElement(GENNAME)
                w.WriteAttributeString("ID", ID)

                w.WriteElementString("Name", Name)
                w.WriteElementString("Width", Width)
                w.WriteElementString("DefaultSectionIndex", DefaultSectionIndex)
                w.WriteElementString("UsePileRef", UsePileRef)
                w.WriteElementString("LocalRefDirectionRad", LocalRefDirectionRad)
                N1.WriteXML(w, "N1", "N1")
                N1global.WriteXML(w, "N1global", "N1global")
                N2.WriteXML(w, "N2", "N2")
                N2global.WriteXML(w, "N2global", "N2global")
                RefPT.WriteXML(w, "RefPT", "RefPT")
                w.WriteElementString("IsPileStrip", IsPileStrip)
                w.WriteElementString("PileRefTag", PileRefTag)
                w.WriteElementString("PileRefIndex", PileRefIndex)
                Dim c As Integer = -1
                For Each itm In Strips
                    c += 1
                    ' Segments must be written under "Strips", because that is the name ReadXML
                    ' recognises. The segment's own default name is not used here.
                    itm.WriteToXML(w, c, "Strips")
                Next
                w.WriteEndElement()

            End Sub
            ''' <summary>
            ''' Strips is reset first so reading does not append to old segments. Scalar fields
            ''' missing from the XML keep their current values, and node elements are read into the
            ''' existing Node3D instances.
            ''' </summary>
            Sub ReadXML(ByRef wn As XmlNodeList)
                Strips = New List(Of SlabStripSegment)
                For Each n As XmlNode In wn
                    Select Case n.LocalName
                        Case "Name" : Name = n.InnerText
                        ' InnerText is converted implicitly to Double; text that is not numeric
                        ' raises InvalidCastException and stops the read.
                        Case "Width" : Width = n.InnerText
                        Case "DefaultSectionIndex" : DefaultSectionIndex = n.InnerText
                        Case "UsePileRef" : UsePileRef = n.InnerText
                        Case "LocalRefDirectionRad" : LocalRefDirectionRad = n.InnerText

                        Case "N1" : N1.ReadFromXML(n)
                        Case "N1global" : N1global.ReadFromXML(n)
                        Case "N2" : N2.ReadFromXML(n)
                        Case "N2global" : N2global.ReadFromXML(n)
                        Case "RefPT" : RefPT.ReadFromXML(n)
                        Case "IsPileStrip" : IsPileStrip = n.InnerText
                        Case "PileRefTag" : PileRefTag = n.InnerText
                        Case "PileRefIndex" : PileRefIndex = n.InnerText


                        Case "Strips"
                            Dim c As New SlabStripSegment
                            c.ReadXML(n.ChildNodes)
                            Strips.Add(c)
                        Case Else

                    End Select
                Next
            End Sub

            ''' <summary>
            ''' The function-name variable starts at 0, so an empty Strips gives 0 and the result is
            ''' never negative. Example: MmaxU 30 on width 1.5 gives 20, and 12 on width 0.4 gives
            ''' 30, so the result is 30.
            ''' </summary>
            Function ReturnMaxMomentPerWidth() As Double
                For Each strp In Strips
                    ReturnMaxMomentPerWidth = Math.Max(ReturnMaxMomentPerWidth, strp.MmaxU / strp.Width)
                Next
            End Function
            ''' <summary>
            ''' Starts at 0, so the result is never positive and is 0 for an empty list. Example:
            ''' MminU -18 on width 1.2 gives -15.
            ''' </summary>
            Function ReturnMinMomentPerWidth() As Double
                For Each strp In Strips
                    ReturnMinMomentPerWidth = Math.Min(ReturnMinMomentPerWidth, strp.MminU / strp.Width)
                Next
            End Function
            ''' <summary>
            ''' Taking the absolute value makes the sign of VmaxU irrelevant; for example, -24 on
            ''' width 2 gives 12.
            ''' </summary>
            Function ReturnMaxShearPerWidth() As Double
                For Each strp In Strips
                    ReturnMaxShearPerWidth = Math.Max(ReturnMaxShearPerWidth, Math.Abs(strp.VmaxU) / strp.Width)
                Next
            End Function

            ''' <summary>
            ''' Returns the strips whose global rectangle contains (x, y), in the order of L; an
            ''' empty list means no strip covers the point.
            ''' </summary>
            Shared Function ReturnListOfStripsAtPoint(ByRef L As List(Of SlabStrip), ByRef x As Double, ByRef y As Double) As List(Of SlabStrip)
                ReturnListOfStripsAtPoint = New List(Of SlabStrip)
                For Each T In L
                    If T.PointIsWithin(x, y) Then ReturnListOfStripsAtPoint.Add(T)
                Next
            End Function
            ''' <summary>
            ''' Builds the rectangle centred on the origin, with length along x and Width along y.
            ''' It rotates it by the skeleton angle, shifts it to the skeleton midpoint, then runs
            ''' the polygon test. Example: N1global (0,0), N2global (4,0), Width 1 gives x 0..4 and
            ''' y -0.5..0.5, so (1, 0.3) is inside.
            ''' </summary>
            Function PointIsWithin(ByRef x As Double, ByRef y As Double) As Boolean
                'FIND OUT LOCAL COORDS OF PT....TO FIND INSIDE POLYGON
                Dim L As Double = Node_DistancePlan(N1global, N2global)
                ' The corners are listed in order around the rectangle (-x-y, -x+y, +x+y, +x-y) so
                ' the polygon does not cross itself.
                Dim xREFs(3) As Double
                Dim yREFs(3) As Double

                xREFs(0) = -L / 2
                xREFs(1) = xREFs(0)
                xREFs(2) = L / 2
                xREFs(3) = xREFs(2)

                yREFs(0) = -Width / 2
                yREFs(1) = Width / 2
                yREFs(2) = yREFs(1)
                yREFs(3) = yREFs(0)
                ' The rectangle is rotated about the origin before it is moved. Doing the move
                ' first would swing the rectangle around the global origin instead of its own
                ' centre.
                Dim Theta As Double = FindAnglefromX(N1global, N2global)

                If IsNothing(xREFs) Then Return False
                If Theta <> 0 Then Rotate_CoordinatesMult(xREFs, yREFs, 0, 0, Theta)

                Dim xCEN As Double = 0.5 * (N1global.X + N2global.X)
                Dim yCEN As Double = 0.5 * (N1global.Y + N2global.Y)
                ' Shifts the rotated corners so the rectangle's centre lands on the midpoint of
                ' the global skeleton.
                Move_Coordinates(xREFs, yREFs, xCEN, yCEN)

                PointIsWithin = PointInPolygon(xREFs, yREFs, x, y)

            End Function

            ''' <summary>
            ''' Angles come from the local N1/N2, not the global nodes. ListRemoveDuplicates then
            ''' leaves one entry per direction it treats as distinct, so the list order decides
            ''' which direction becomes "first".
            ''' </summary>
            Shared Function ReturnListOfDirectionsLocal(ByRef L As List(Of SlabStrip)) As List(Of Double)
                ReturnListOfDirectionsLocal = New List(Of Double)
                For Each st As SlabStrip In L
                    Dim COS As Double = FindAnglefromX(st.N1, st.N2)
                    ReturnListOfDirectionsLocal.Add(COS)
                Next
                Mod_Math.ListRemoveDuplicates(ReturnListOfDirectionsLocal)
            End Function

            ''' <summary>
            ''' Results come back through ByRef pl_x and pl_y, which are zeroed first, so a point
            ''' with no covering strip reports 0 for both. The first distinct direction is treated
            ''' as x, and its first matching strip gives pl_x. A strip at right angles to that
            ''' direction gives pl_y. Both use top reinforcement.
            ''' </summary>
            Shared Sub CalculateReinforcementRatiosXYatPoint(ByRef L As List(Of SlabStrip), ByRef x As Double, ByRef y As Double, ByRef pl_x As Double, ByRef pl_y As Double, ByRef DslabDX As Double)
                pl_x = 0.0#
                pl_y = 0.0#

                Dim T As List(Of SlabStrip) = ReturnListOfStripsAtPoint(L, x, y)
                If T.Count = 0 Then Exit Sub
                Dim Ls As List(Of Double) = ReturnListOfDirectionsLocal(T)
                If Ls.Count = 0 Then Exit Sub
                Dim THETA1 As Double = Ls(0)
                Dim COS As Double
                Dim SIN As Double

                For Each segm As SlabStrip In T
                    COS = FindAnglefromX(segm.N1, segm.N2)

                    ' Comparing at 3 decimals lets angles that differ only by rounding noise count
                    ' as equal; for example, 1.5707963 and 1.5708 both round to 1.571.
                    If Math.Round(COS, 3) = Math.Round(Ls(0), 3) Then
                        pl_x = segm.ReturnPlacedReinforcementRatio(True, DslabDX)
                        Exit For
                    End If
                Next

                If Ls.Count > 1 Then

                    ' Despite their names, COS and SIN both hold sines: of the first direction
                    ' plus and minus 90°. Example: THETA1 = 0 gives 1 and -1, so a strip at π/2
                    ' (sine 1) matches and one at 0 (sine 0) does not.
                    COS = Math.Sin(THETA1 + Math.PI / 2)    'find sin of second direction (+90)
                    SIN = Math.Sin(THETA1 - Math.PI / 2)    'find sin of second direction (-90)

                    For Each segm As SlabStrip In T
                        Dim gamma As Double = FindAnglefromX(segm.N1, segm.N2)
                        ' Only the sine is compared, and either of the two perpendicular values is
                        ' accepted; the first strip that matches wins.
                        If Math.Round(Math.Sin(gamma), 3) = Math.Round(COS, 3) Or Math.Round(Math.Sin(gamma), 3) = Math.Round(SIN, 3) Then
                            pl_y = segm.ReturnPlacedReinforcementRatio(True, DslabDX)
                            Exit For
                        End If
                    Next
                End If

            End Sub

            ''' <summary>
            ''' The Return inside each loop hands back the ratio of the first segment in Strips.
            ''' With no segments the method falls through to 0.
            ''' </summary>
            Function ReturnPlacedReinforcementRatio(ByRef TopReinf As Boolean, ByRef DslabDX As Double) As Double

                If TopReinf Then
                    For Each s As SlabStripSegment In Strips
                        Return s.ReturnTOpReinforcementRatio(DslabDX)
                    Next
                Else
                    For Each s As SlabStripSegment In Strips
                        Return s.ReturnBotReinforcementRatio(DslabDX)
                    Next
                End If

                Return 0

            End Function

            ''' <summary>
            ''' Rebuilds every global node. The strip's local skeleton is rotated by THETAdeg
            ''' (converted by RAD) about the origin, then shifted by (xREF, yREF). Each segment's
            ''' local nodes are first re-derived from the strip skeleton by its placement type, then
            ''' moved by the same transform.
            ''' </summary>
            Sub RegenerateSegmentPositions(ByRef xREF As Double, ByRef yREF As Double, ByRef THETAdeg As Double)
                'FIRST MOVE THE STRIP GLOBAL SKELETON
                N1global = N1.Clone
                N2global = N2.Clone

                Dim THETArad As Double = RAD(THETAdeg)
                If THETArad <> 0 Then
                    Rotate_Coordinates(N1global.X, N1global.Y, 0, 0, THETArad)
                    Rotate_Coordinates(N2global.X, N2global.Y, 0, 0, THETArad)
                End If
                ' Translation comes after rotation; with THETAdeg = 0, local N1 (1,2) and a
                ' reference point (10,5) give global (11,7).
                N1global.X += xREF : N2global.X += xREF
                N1global.Y += yREF : N2global.Y += yREF

                For Each strp In Strips
                    Dim IN1 As New Node3D
                    Dim IN2 As New Node3D

                    ' Every segment starts from the strip's full skeleton, which is what
                    ' PLACEMENT_FULL keeps; any PlacementType other than PLACEMENT_LENGTH is
                    ' treated the same way.
                    IN1 = N1.Clone
                    IN2 = N2.Clone

                    Select Case strp.PlacementType
                        Case SlabStripSegment.PLACEMENT_FULL

                        ' Each end is shifted along the strip's local angle with OffSetNode3D: N1
                        ' by L1 and N2 by L2. This makes the segment a sub-length of the strip.
                        Case SlabStripSegment.PLACEMENT_LENGTH
                            Dim OF1 As Double = strp.L1
                            Dim OF2 As Double = strp.L2
                            Dim THeta As Double = FindAnglefromX(IN1, IN2)
                            IN1 = OffSetNode3D(N1, OF1, THeta, 0)
                            IN2 = OffSetNode3D(N2, OF2, THeta, 0)
                    End Select
                    ' The segment's local nodes are re-cloned, and its global nodes start from
                    ' them. They then get the same rotate-then-translate as the strip, so segment
                    ' and strip share one global frame.
                    strp.N1 = IN1.Clone
                    strp.N2 = IN2.Clone
                    strp.N1global = strp.N1.Clone
                    strp.N2global = strp.N2.Clone

                    'rotate local nodes per global THETA
                    If THETArad <> 0 Then
                        Rotate_Coordinates(strp.N1global.X, strp.N1global.Y, 0, 0, THETArad)
                        Rotate_Coordinates(strp.N2global.X, strp.N2global.Y, 0, 0, THETArad)
                    End If
                    strp.N1global.X += xREF : strp.N2global.X += xREF
                    strp.N1global.Y += yREF : strp.N2global.Y += yREF

                Next

            End Sub

        End Class

        ''' <summary>
        ''' A piece of a strip with its own nodes and width. It holds designed reinforcement sets
        ''' (RTOP, RBOT, RLEFT, RRIGHT), the Rebar3D bars actually placed (RPLACED*), and force
        ''' envelopes that SlabStrip divides by Width.
        ''' </summary>
        Public Class SlabStripSegment
            Public N1 As New Node3D          'SKELETON NODES
            Public N2 As New Node3D
            Public N1global As New Node3D
            Public N2global As New Node3D
            Public Width As Double = 1.0#
            ''' <summary>
            ''' RES is not copied by Clone and not written to XML, so results must be regenerated
            ''' after a copy or reload.
            ''' </summary>
            Public RES As New List(Of SlabStripResults)
            Public RTOP As New List(Of ReinforcementSet)
            Public RBOT As New List(Of ReinforcementSet)

            Public RLEFT As New List(Of ReinforcementSet)    'HERE COUNT ONLY OPTION
            Public RRIGHT As New List(Of ReinforcementSet)   'HERE COUNT ONLY OPTION

            Public ConcMatIndex As Integer = 0
            Public RebarMatIndex As Integer = 0

            Public RPLACEDtop As New List(Of Rebar3D)  'REINFORCEMENT THAT IS FINALLY PLACED IN NODES
            Public RPLACEDbot As New List(Of Rebar3D)  'REINFORCEMENT THAT IS FINALLY PLACED IN NODES
            Public RPLACED_LEFT As New List(Of Rebar3D)  'REINFORCEMENT THAT IS FINALLY PLACED IN NODES
            Public RPLACED_RIGHT As New List(Of Rebar3D)  'REINFORCEMENT THAT IS FINALLY PLACED IN NODES

            ''' <summary>
            ''' The SlabStrip per-width functions read the ultimate envelopes; like RES, these
            ''' values are neither cloned nor serialised.
            ''' </summary>
            Public MmaxU As Double = 0
            Public MminU As Double = 0
            Public VmaxU As Double = 0
            Public MmaxUglobal As Double = 0
            Public MminUglobal As Double = 0
            Public VmaxUglobal As Double = 0
            Public RSTR_MAX_M As Double = 0
            Public RSTR_MAX_V As Double = 0

            Public PlacementType As Integer = 0
            Public Const PLACEMENT_FULL As Integer = 0
            Public Const PLACEMENT_LENGTH As Integer = 1

            ''' <summary>
            ''' Offsets used only under PLACEMENT_LENGTH: L1 from N1 and L2 from N2, both along the
            ''' strip's local angle.
            ''' </summary>
            Public L1 As Double = 0
            Public L2 As Double = 1


            ''' <summary>
            ''' The parameterless constructor is what Clone and the XML readers use; every field
            ''' keeps its declared default.
            ''' </summary>
            Sub New()

            End Sub

            ''' <summary>
            ''' Nodes are cloned so later edits to the caller's nodes do not move the segment. The
            ''' global nodes stay blank Node3D instances until GenerateGlobalNodes or
            ''' RegenerateSegmentPositions runs.
            ''' </summary>
            Public Sub New(ByRef MyN1 As Node3D, ByRef MyN2 As Node3D, ByRef MyWidth As Double)
                N1 = MyN1.Clone
                N2 = MyN2.Clone
                Width = MyWidth
            End Sub

            ''' <summary>
            ''' Copies geometry, placement and every reinforcement list item by item. Results,
            ''' envelopes, material indices and RSTR values are not copied and take their defaults.
            ''' </summary>
            Function Clone() As SlabStripSegment
                Dim s As New SlabStripSegment
                s.N1 = N1.Clone
                s.N2 = N2.Clone
                s.N1global = N1global.Clone
                s.N2global = N2global.Clone
                s.Width = Width
                s.PlacementType = PlacementType
                s.L1 = L1
                s.L2 = L2
                For Each x In RTOP
                    s.RTOP.Add(x.clone)
                Next
                For Each x In RBOT
                    s.RBOT.Add(x.clone)
                Next
                For Each x In RLEFT
                    s.RLEFT.Add(x.clone)
                Next
                For Each x In RRIGHT
                    s.RRIGHT.Add(x.clone)
                Next
                For Each x In RPLACEDbot
                    s.RPLACEDbot.Add(x.Clone)
                Next
                For Each x In RPLACEDtop
                    s.RPLACEDtop.Add(x.Clone)
                Next
                For Each x In RPLACED_LEFT
                    s.RPLACED_LEFT.Add(x.Clone)
                Next
                For Each x In RPLACED_RIGHT
                    s.RPLACED_RIGHT.Add(x.Clone)
                Next
                Return s
            End Function

            ''' <summary>
            ''' Same rotate-then-translate as SlabStrip.RegenerateSegmentPositions, but the angle
            ''' arrives already in radians, not degrees.
            ''' </summary>
            Sub GenerateGlobalNodes(ByRef xREF As Double, ByRef yREF As Double, ByRef THETArad As Double)
                N1global = N1.Clone
                N2global = N2.Clone
                If THETArad <> 0 Then
                    Rotate_Coordinates(N1global.X, N1global.Y, 0, 0, THETArad)
                    Rotate_Coordinates(N2global.X, N2global.Y, 0, 0, THETArad)
                End If
                N1global.X += xREF : N2global.X += xREF
                N1global.Y += yREF : N2global.Y += yREF
            End Sub
            ''' <summary>
            ''' The default element name applies only when the caller passes none;
            ''' SlabStrip.WriteToXML always passes "Strips".
            ''' </summary>
            Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "SlapStripSegment")
                w.WriteStartElement(GENNAME)
                w.WriteAttributeString("ID", ID)
                N1.WriteXML(w, "N1", "N1")
                N1global.WriteXML(w, "N1global", "N1global")
                N2.WriteXML(w, "N2", "N2")
                N2global.WriteXML(w, "N2global", "N2global")
                w.WriteElementString("Width", Width)

                ' Each set list is written under its own element name, and that name is the Case
                ' label ReadXML uses to route it back to the same list.
                WriteReinforcementSetsToXML(w, "RTOP", "RTOP", RTOP)

                WriteReinforcementSetsToXML(w, "RBOT", "RBOT", RBOT)

                WriteReinforcementSetsToXML(w, "RLEFT", "RLEFT", RLEFT)

                WriteReinforcementSetsToXML(w, "RRIGHT", "RRIGHT", RRIGHT)


                w.WriteElementString("L1", L1)
                w.WriteElementString("L2", L2)
                w.WriteElementString("PlacementType", PlacementType)

                ' ReadXML matches on the element names (RPLACEDBOT and the others), not on the
                ' RPBOT-style ID attributes.
                Rebar3D.WriteXMLlist(w, RPLACEDbot, "RPBOT", "RPLACEDBOT")
                Rebar3D.WriteXMLlist(w, RPLACEDtop, "RPTOP", "RPLACEDTOP")
                Rebar3D.WriteXMLlist(w, RPLACED_LEFT, "RPLEFT", "RPLACED_LEFT")
                Rebar3D.WriteXMLlist(w, RPLACED_RIGHT, "RPRIGHT", "RPLACED_RIGHT")

                w.WriteEndElement()
            End Sub
            ''' <summary>
            ''' The Rebar3D.ReadXMLlist calls replace the placed-bar lists with new ones. The set
            ''' lists are passed to ReadReinforcementSetsFromXML as they stand, and elements not
            ''' present leave fields unchanged.
            ''' </summary>
            Sub ReadXML(ByRef wn As XmlNodeList)
                For Each n As XmlNode In wn
                    Select Case n.LocalName
                        Case "N1" : N1.ReadFromXML(n)
                        Case "N1global" : N1global.ReadFromXML(n)
                        Case "N2" : N2.ReadFromXML(n)
                        Case "N2global" : N2global.ReadFromXML(n)
                        Case "L1" : L1 = n.InnerText
                        Case "L2" : L2 = n.InnerText
                        Case "PlacementType" : PlacementType = n.InnerText

                        Case "Width" : Width = n.InnerText

                        Case "RTOP" : ReadReinforcementSetsFromXML(n.ChildNodes, RTOP)
                        Case "RBOT" : ReadReinforcementSetsFromXML(n.ChildNodes, RBOT)


                        Case "RLEFT" : ReadReinforcementSetsFromXML(n.ChildNodes, RLEFT)
                        Case "RRIGHT" : ReadReinforcementSetsFromXML(n.ChildNodes, RRIGHT)


                        Case "RPLACEDBOT" : Rebar3D.ReadXMLlist(n.ChildNodes, RPLACEDbot)
                        Case "RPLACEDTOP" : Rebar3D.ReadXMLlist(n.ChildNodes, RPLACEDtop)
                        Case "RPLACED_LEFT" : Rebar3D.ReadXMLlist(n.ChildNodes, RPLACED_LEFT)
                        Case "RPLACED_RIGHT" : Rebar3D.ReadXMLlist(n.ChildNodes, RPLACED_RIGHT)


                        Case Else
                    End Select
                Next
            End Sub

            ''' <summary>
            ''' Overwrites only the target's top and bottom placed bars with copies; its left and
            ''' right placed lists are left untouched.
            ''' </summary>
            Sub ClonePlacedReinforcementsTo(ByRef v As SlabStripSegment)
                v.RPLACEDbot.Clear()
                v.RPLACEDtop.Clear()
                For Each y In RPLACEDbot
                    v.RPLACEDbot.Add(y.Clone)
                Next
                For Each y In RPLACEDtop
                    v.RPLACEDtop.Add(y.Clone)
                Next
            End Sub
            ''' <summary>
            ''' Clears the target first, so the target ends with exactly this segment's top sets,
            ''' each produced by clone.
            ''' </summary>
            Sub CloneTopReinforcementSetTo(ByRef o As SlabStripSegment)
                o.RTOP.Clear()
                For Each y In RTOP
                    Dim v As ReinforcementSet = y.clone
                    o.RTOP.Add(v)
                Next
            End Sub
            Sub CloneBotReinforcementSetTo(ByRef o As SlabStripSegment)
                o.RBOT.Clear()
                For Each y In RBOT
                    Dim v As ReinforcementSet = y.clone
                    o.RBOT.Add(v)
                Next
            End Sub
            ''' <summary>
            ''' MyI is passed on to a ProjectInformation parameter, so it must hold a
            ''' ProjectInformation when the call runs.
            ''' </summary>
            Function GetReinfDescribeTop(ByRef MyI As Object) As String
                Return GetReinfDescribe(RTOP, MyI)
            End Function
            Function GetReinfDescribebot(ByRef MyI As Object) As String
                Return GetReinfDescribe(RBOT, MyI)
            End Function
            ''' <summary>
            ''' Joins the sets with ", ", or returns "N/A" when there are none. Spacing sets read as
            ''' name/space plus the length unit, and count sets as N-name. Example: a 20-spacing set
            ''' and a 4-bar set of B16 with unit "cm" give "B16/20cm, 4-B16".
            ''' </summary>
            Function GetReinfDescribe(ByRef RL As List(Of ReinforcementSet), ByRef MyI As ProjectInformation) As String
                If RL.Count = 0 Then Return "N/A"

                For itm = 0 To RL.Count - 1
                    ' The function-name variable starts as Nothing, which & treats as an empty
                    ' string, so the first set needs no special case.
                    If itm > 0 Then GetReinfDescribe = GetReinfDescribe & ", "
                    If RL(itm).UseSpacing Then
                        GetReinfDescribe = GetReinfDescribe & RL(itm).R.Name & "/" & RL(itm).Space & MyI.UnitD
                    Else
                        GetReinfDescribe = GetReinfDescribe & RL(itm).N & "-" & RL(itm).R.Name
                    End If
                Next
                Return GetReinfDescribe
            End Function
            ''' <summary>
            ''' Reports the bar count together with the first bar's name, for example "6-" followed
            ''' by that name; "N/A" when the list is empty.
            ''' </summary>
            Function GetPlacedReinforcementDescribe(ByRef L As List(Of Rebar3D)) As String
                GetPlacedReinforcementDescribe = "N/A"
                If L.Count > 0 Then
                    GetPlacedReinforcementDescribe = L.Count & "-" & L(0).R.Name
                End If
            End Function
            Function GetPlacedReinforcementDescribeTop() As String
                Return GetPlacedReinforcementDescribe(RPLACEDtop)
            End Function
            Function GetPlacedReinforcementDescribeBottom() As String
                Return GetPlacedReinforcementDescribe(RPLACEDbot)
            End Function

            ''' <summary>
            ''' Sums Ast over the placed top bars and divides by DbeamDX × Width × ConvDX. Example:
            ''' five bars of Ast 2 give 10; with depth 0.5, width 1 and ConvDX 100 the ratio is
            ''' 10/50 = 0.2. A zero depth gives Infinity or NaN.
            ''' </summary>
            Function ReturnTOpReinforcementRatio(ByRef DbeamDX As Double) As Double
                Dim AST As Double = 0
                For Each x In RPLACEDtop
                    AST += x.R.Ast
                Next
                Return AST / (DbeamDX * Width * Project3D.GeneralInfo.ConvDX)
            End Function
            Function ReturnBotReinforcementRatio(ByRef DbeamDX As Double) As Double
                Dim AST As Double = 0
                For Each x In RPLACEDbot
                    AST += x.R.Ast
                Next
                Return AST / (DbeamDX * Width * Project3D.GeneralInfo.ConvDX)
            End Function
        End Class

        ''' <summary>
        ''' Sampled results for one stage along a line. Each array holds n+1 points once Reset(n)
        ''' has run.
        ''' </summary>
        Public Class SlabStripResults
            Public MyStage As Integer
            Public N1global As New Node3D
            Public N2global As New Node3D
            Public x() As Double
            Public y() As Double
            Public z() As Double
            Public Mxx() As Double
            Public Vxx() As Double
            Public McapTop() As Double
            Public McapBot() As Double
            Public Vcap() As Double
            Public Mmax As Double = 0
            Public Mmin As Double = 0
            Public Vmax As Double = 0
            Public Vmin As Double = 0
            ''' <summary>
            ''' ReDim replaces every array and drops old values. It must run before SetCoordinates,
            ''' because that method writes into x and y.
            ''' </summary>
            Public Sub Reset(ByRef n As Integer)
                ReDim x(n)
                ReDim y(n)
                ReDim z(n)
                ReDim Mxx(n)
                ReDim Vxx(n)
                ReDim McapTop(n)
                ReDim McapBot(n)
                ReDim Vcap(n)
            End Sub
            ''' <summary>
            ''' Interpolates linearly from N1 to N2 in n equal steps, leaving z untouched. Example:
            ''' (0,0) to (10,0) with n = 4 gives x = 0, 2.5, 5, 7.5, 10. With n = 0 the 0/0 division
            ''' yields NaN.
            ''' </summary>
            Public Sub SetCoordinates(ByRef N1 As Node3D, ByRef N2 As Node3D, ByRef n As Integer)
                N1global = N1.Clone
                N2global = N2.Clone
                For i = 0 To n
                    x(i) = N1.X + (N2.X - N1.X) * i / n
                    y(i) = N1.Y + (N2.Y - N1.Y) * i / n
                Next
            End Sub
        End Class

        Public Class DeepFNDpileRef
            Public PileTag As String
            Public PileIndex As Integer

            ' POSITIONAL DEPENDENCY TO PILERUN....Total Length (LocalDirection | 
            Public LocalDirection As Double
            Public RefPT As New Node3D

        End Class

        ''' <summary>
        ''' One placed bar: the rebar type R, offset, c, and the node path N it runs through.
        ''' </summary>
        Public Class Rebar3D

            Public R As Rebar
            Public offset As Double
            Public N As New List(Of Node3D)
            Public c As Double
            ''' <summary>
            ''' R is assigned as is, while each node in N is cloned, so moving the copy's path does
            ''' not affect the original.
            ''' </summary>
            Public Function Clone() As Rebar3D
                Dim v As New Rebar3D
                v.R = R
                v.offset = offset
                v.c = c
                For Each y In N
                    v.N.Add(y.Clone)
                Next
                Return v
            End Function
            ''' <summary>
            ''' Mirrors SlabStrip.WriteXMLlist: a Nothing list writes nothing, and each bar is
            ''' written as "REBAR3D", the only name ReadXMLlist accepts.
            ''' </summary>
            Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of Rebar3D), ByRef ID As String, Optional GENNAME As String = "Rebar3DList")
                If IsNothing(L) Then Exit Sub
                w.WriteStartElement(GENNAME)
                w.WriteAttributeString("ID", ID)
                Dim c As Integer = -1
                For Each itm In L
                    c += 1
                    itm.WriteToXML(w, c, "REBAR3D")
                Next
                w.WriteEndElement()
            End Sub
            ''' <summary>
            ''' The caller's list is replaced through ByRef, so earlier entries are discarded.
            ''' </summary>
            Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of Rebar3D))
                L = New List(Of Rebar3D)
                For Each nd As XmlNode In wn
                    Select Case nd.LocalName
                        Case "REBAR3D"
                            Dim c As New Rebar3D
                            c.ReadXML(nd.ChildNodes)
                            L.Add(c)
                        Case Else

                    End Select
                Next
            End Sub

            ''' <summary>
            ''' Path nodes are written in order under "Node3D" with their index, and ReadXML
            ''' rebuilds N in that same order.
            ''' </summary>
            Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "REBAR3D")
                w.WriteStartElement(GENNAME)
                w.WriteAttributeString("ID", ID)
                WriteRebarToXML(w, "R", R, "R")
                w.WriteElementString("Offset", offset)
                w.WriteElementString("c", c)
                Dim cc As Integer = -1
                For Each itm In N
                    cc += 1
                    itm.WriteXML(w, "Node3D", cc)
                Next
                w.WriteEndElement()
            End Sub
            ''' <summary>
            ''' N is cleared first so a second read does not append duplicate path nodes.
            ''' </summary>
            Sub ReadXML(ByRef wn As XmlNodeList)
                N.Clear()
                For Each nd As XmlNode In wn
                    Select Case nd.LocalName
                        Case "R" : ReadRebarXML(nd, R)
                        Case "Offset" : offset = nd.InnerText
                        Case "c" : c = nd.InnerText

                        Case "Node3D"
                            Dim v As New Node3D
                            v.ReadFromXML(nd)
                            N.Add(v)
                        Case Else

                    End Select
                Next
            End Sub
        End Class

        ''' <summary>
        ''' Preferred top and bottom reinforcement in the two directions, plus pile-cap strip
        ''' settings; a new instance holds blank sets until SetDefaultPreferredReinforcements runs.
        ''' </summary>
        Public Class SlabPreferredReinforcementSets
            Public RTOPxx As New ReinforcementSet
            Public RTOPyy As New ReinforcementSet
            Public RBOTxx As New ReinforcementSet
            Public RBOTyy As New ReinforcementSet
            Public UseSameOnAll As Boolean
            Public PileCapStripMode As Integer = 0
            Public PileCapWidthUser As Double = 0


            Function Clone() As SlabPreferredReinforcementSets
                Dim v As New SlabPreferredReinforcementSets
                v.UseSameOnAll = UseSameOnAll
                v.RTOPxx = RTOPxx.clone
                v.RBOTxx = RBOTxx.clone
                v.RTOPyy = RTOPyy.clone
                v.RBOTyy = RBOTyy.clone
                v.PileCapWidthUser = PileCapWidthUser
                v.PileCapStripMode = PileCapStripMode
                Return v
            End Function

            ''' <summary>
            ''' Cover defaults to 3.5 and spacing to 12 when UnitSystem is 1 or less; otherwise they
            ''' are ConvLD × 0.1 and ConvLD × 0.25. All four sets use Rebars(5) with spacing mode.
            ''' </summary>
            Sub SetDefaultPreferredReinforcements(ByRef MyI As ProjectInformation)
                UseSameOnAll = True
                Dim cDef As Double = 3.5 : Dim sDef As Double = 12.0# : If MyI.UnitSystem > 1 Then cDef = MyI.ConvLD * 0.1 : sDef = MyI.ConvLD * 0.25

                Dim C As Double = cDef
                Dim R As MOD_Concrete.Rebar = Rebars(5)
                RTOPxx.C = C
                RTOPxx.Space = sDef
                RTOPxx.R = R
                RTOPxx.UseSpacing = True

                ' The yy layers sit one bar diameter further in than the xx layers; for example, C
                ' 3.5 with D 0.625 gives 4.125.
                RTOPyy.C = C + R.D
                RTOPyy.Space = sDef
                RTOPyy.R = R
                RTOPyy.UseSpacing = True

                RBOTxx.C = C
                RBOTxx.Space = sDef
                RBOTxx.R = R
                RBOTxx.UseSpacing = True

                RBOTyy.C = C + R.D
                RBOTyy.Space = sDef
                RBOTyy.R = R
                RBOTyy.UseSpacing = True

                ' The pile-cap width also depends on the unit system: 2 when UnitSystem is 1 or
                ' less, 0.6 otherwise.
                PileCapWidthUser = 2 : If MyI.UnitSystem > 1 Then PileCapWidthUser = 0.6

            End Sub
            Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional GENNAME As String = "SlabPreferredReinforcementSets")
                w.WriteStartElement(GENNAME)
                w.WriteAttributeString("ID", ID)
                w.WriteElementString("UseSameOnAll", UseSameOnAll)
                WriteReinforcementSetToXML(w, "RTOPxx", "RTOPxx", RTOPxx)
                WriteReinforcementSetToXML(w, "RTOPyy", "RTOPyy", RTOPyy)
                WriteReinforcementSetToXML(w, "RBOTxx", "RBOTxx", RBOTxx)
                WriteReinforcementSetToXML(w, "RBOTyy", "RBOTyy", RBOTyy)
                w.WriteElementString("PileCapStripMode", PileCapStripMode)
                w.WriteElementString("PileCapWidthUser", PileCapWidthUser)
                w.WriteEndElement()

            End Sub
            ''' <summary>
            ''' Each element name matches one written by WriteToXML; elements that are missing leave
            ''' their fields at current values.
            ''' </summary>
            Sub ReadXML(ByRef wn As XmlNodeList)
                For Each n As XmlNode In wn
                    Select Case n.LocalName
                        Case "RTOPxx" : ReadReinforcementSetFromXML(n.ChildNodes, RTOPxx)
                        Case "RTOPyy" : ReadReinforcementSetFromXML(n.ChildNodes, RTOPyy)
                        Case "RBOTxx" : ReadReinforcementSetFromXML(n.ChildNodes, RBOTxx)
                        Case "RBOTyy" : ReadReinforcementSetFromXML(n.ChildNodes, RBOTyy)
                        Case "UseSameOnAll" : UseSameOnAll = n.InnerText
                        Case "PileCapStripMode" : PileCapStripMode = n.InnerText
                        Case "PileCapWidthUser" : PileCapWidthUser = n.InnerText


                        Case Else
                    End Select
                Next
            End Sub
        End Class

        ''' <summary>
        ''' One punching check around a pile; GenerateSummaryTable reads VCAP, FxU and PileName from
        ''' the governing one.
        ''' </summary>
        Public Class PunchingShearPerimeter
            Public PERS As New List(Of LinePath)  'FIRST PERIMETER IS THE MAIN ONE
            Public T As Double
            Public REFpt As Node3D
            Public VCAP As Double
            Public FxU As Double
            Public iPILE As Integer
            Public RAT_STR As Double
            Public PileName As String
        End Class

        Public Class PunchingShearStageResults
            Public MyN As Integer
            Public Cases As New List(Of PunchingShearPerimeter)
            Public RAT_MAX As Double

            ''' <summary>
            ''' Index into Cases of the governing case; the summary table reads Cases(iCRIT) only
            ''' when iCRIT is 0 or more and Cases is not empty.
            ''' </summary>
            Public iCRIT As Integer

        End Class

        Public Class LinePath
            Public PTS As New List(Of Node3D)
            ''' <summary>
            ''' Sums plan distances between consecutive points and returns 0 with fewer than two;
            ''' for example, (0,0), (3,4), (3,10) gives 5 + 6 = 11.
            ''' </summary>
            Public Function GetLength() As Double
                If PTS.Count <= 1 Then Return 0

                For i As Integer = 0 To PTS.Count - 2
                    GetLength += Node_DistancePlan(PTS(i), PTS(i + 1))
                Next
            End Function

        End Class

        Public Class PunchingResultsHolder
            Public StageRes As New List(Of PunchingShearStageResults)
            Public StageResTension As New List(Of PunchingShearStageResults)
            Public RAT_MAX As Double
            Public RAT_MAX_TENSION As Double
            ''' <summary>
            ''' Returns a grid with 5 columns (first index) and NS + 2 rows: a header, a "Critical"
            ''' row, then one row per stage from the list OptLookTension picks. Example: 3 stages
            ''' dimension T(4,4), giving rows 0 to 4. Numbers are stored through implicit string
            ''' conversion.
            ''' </summary>
            Public Function GenerateSummaryTable(ByRef MyI As ProjectInformation, OptLookTension As Boolean) As String(,)
                Dim NS As Integer = StageRes.Count
                If OptLookTension Then NS = StageResTension.Count
                Dim T(4, NS + 1) As String
                ' c starts at 0 by default, so the header lands in row 0 and the Critical row in
                ' row 1.
                Dim c As Integer

                T(0, c) = "Case " : T(1, c) = "RAT.STR" : T(2, c) = "Vcap (" & MyI.UnitF & ")" : T(3, c) = "Pile ID" : T(4, c) = "Fx.ULT (" & MyI.UnitF & ")"

                c += 1
                'GET TOTAL CASE
                T(0, c) = "Critical" : T(1, c) = Math.Round(RAT_MAX, 3) : T(2, c) = "-" : T(3, c) = " " : T(4, c) = " "

                If Not OptLookTension Then
                    For Each STG As PunchingShearStageResults In StageRes
                        c += 1
                        T(0, c) = "Stage " & STG.MyN : T(1, c) = Math.Round(STG.RAT_MAX, 3)
                        ' Both conditions must hold before Cases(iCRIT) is read; otherwise the row
                        ' gets "-" and blanks.
                        If STG.Cases.Count > 0 And STG.iCRIT >= 0 Then
                            T(2, c) = Math.Round(STG.Cases(STG.iCRIT).VCAP, MyI.RoundF) : T(3, c) = STG.Cases(STG.iCRIT).PileName : T(4, c) = Math.Round(STG.Cases(STG.iCRIT).FxU, MyI.RoundF)
                        Else
                            T(2, c) = "-" : T(3, c) = " " : T(4, c) = " "
                        End If
                    Next
                Else
                    For Each STG As PunchingShearStageResults In StageResTension
                        c += 1
                        T(0, c) = "Stage " & STG.MyN : T(1, c) = Math.Round(STG.RAT_MAX, 3)
                        ' Same fill as the compression branch, but drawn from StageResTension.
                        If STG.Cases.Count > 0 And STG.iCRIT >= 0 Then
                            T(2, c) = Math.Round(STG.Cases(STG.iCRIT).VCAP, MyI.RoundF) : T(3, c) = STG.Cases(STG.iCRIT).PileName : T(4, c) = Math.Round(STG.Cases(STG.iCRIT).FxU, MyI.RoundF)
                        Else
                            T(2, c) = "-" : T(3, c) = " " : T(4, c) = " "
                        End If
                    Next

                End If
                Return T
            End Function

        End Class

    End Module
End Namespace
