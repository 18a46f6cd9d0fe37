' Models segmental tunnel linings. TunnelRingTemplate holds the ring size, taper and bolt
' settings, plus a list of SegmentalLiningPositioned entries that place segments around the ring
' by angle, while SegmentalLining describes the geometry of one segment type. Each class reads
' itself from XML child nodes by matching element names. ModifyUnits rescales stored lengths in
' place, and the ring passes the conversion on to each positioned segment. Segments and lining
' types get tags from shared counters that start at -1, and the lining list saves its counter with
' its items so that tags issued after a reload follow the saved ones.
Option Explicit On
Namespace DEEPEX2014
Partial Public Module MOD_SegmentalLining

    Partial Public Class TunnelRingTemplate
        'In general tunnel rings are revovled along the x-axis
        Public TAG As String
        'the positioned segments in the ring

        Public T As Double 'ring template thickness
        ''' <summary>
        ''' Scaled by U.L in ModifyUnits and used by ReturnRequiredDeviation as the axial distance
        ''' over which the ring turns.
        ''' </summary>
        Public Length As Double 'ring template depth / axial length

        ''' <summary>
        ''' Selects how ReturnTotalTaper works out the end-to-end offset; any value other than the
        ''' three constants below makes that function fall through and return 0, the default for a
        ''' Double function.
        ''' </summary>
        Public IsTapered As Integer
        Const IS_TAPERED_NONE As Integer = 0
        Const IS_TAPERED_LINEAR As Integer = 1
        Const IS_TAPERED_ANGLE_TAPER As Integer = 2
        ''' <summary>
        ''' Returned unchanged as the total taper when IsTapered is IS_TAPERED_LINEAR.
        ''' </summary>
        Public TaperOffsetDX As Double 'dx offset between the 2 ends of the 
        Public TaperDirectionFromVertical As Double

        ''' <summary>
        ''' Scaled by U.L like Length, while the thickness T uses the U.D factor.
        ''' </summary>
        Public D As Double 'ring diameter
        Public RADIUS_TYPE As Integer 'r is external, internal or center
        'the bolt angle and the offset angle add up to the
        'bolt angle between curved-curved faces, or half the bolt angle on a
        'straight face

        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)

            ' SEGS is replaced before reading, so calling ReadXML again on the same object
            ' rebuilds the segment list instead of appending to it.
            SEGS = New List(Of SegmentalLiningPositioned)

            ' Elements are matched by local name and unknown names are ignored; a repeated scalar
            ' element overwrites the earlier value, while each SEGS element adds one more
            ' positioned segment in document order.
            For Each o As Xml.XmlNode In wn
                Dim NAME As String = o.LocalName
                Select Case NAME
                    Case "Name"
                        Me.NAME = o.InnerText
                    Case "TAG"
                        Me.TAG = o.InnerText
                    Case "IsTapered"
                        ' CInt and CType parse the text with Visual Basic conversion rules, so
                        ' non-numeric text throws and leaves the fields read so far already set.
                        Me.IsTapered = CInt(o.InnerText)
                    Case "Length"
                        Me.Length = CType(o.InnerText, Double)
                    Case "D"
                        Me.D = CType(o.InnerText, Double)
                    Case "T"
                        Me.T = CType(o.InnerText, Double)
                    Case "RADIUS_TYPE"
                        RADIUS_TYPE = CType(o.InnerText, Integer)
                    Case "MinOffsetDeg"
                        MinOffsetDeg = CType(o.InnerText, Double)
                    Case "TaperAngleDeg"
                        TaperAngleDeg = CType(o.InnerText, Double)
                    Case "TaperOffsetDX"
                        TaperOffsetDX = CType(o.InnerText, Double)
                    Case "TaperDirectionFromVertical"
                        TaperDirectionFromVertical = CType(o.InnerText, Double)
                    Case "MinTurnRadius"
                        MinTurnRadius = CType(o.InnerText, Double)
                    Case "NoBolts"
                        NoBolts = CType(o.InnerText, Integer)
                    Case "SpecifyBolts"
                        SpecifyBolts = CType(o.InnerText, Boolean)
                    Case "MaxGasketDeformation"
                        MaxGasketDeformation = CType(o.InnerText, Double)
                    Case "GASKET_TAG"
                        GASKET_TAG = o.InnerText
                    Case "BoltAngleDEG"
                        BoltAngleDEG = CType(o.InnerText, Double)
                    Case "SEGS"
                        Dim aSEG As SegmentalLiningPositioned = New SegmentalLiningPositioned
                        aSEG.ReadXML(o.ChildNodes)
                        Me.SEGS.Add(aSEG)
                    Case "MyBolt"
                        ' MyBolt is handed the whole node, unlike SEGS, which is handed the node's
                        ' children.
                        MyBolt.ReadFromXML(o)
                End Select
            Next
            ' Visual Basic treats Nothing as equal to an empty string here, so a template with no
            ' Name element also gets the default label.
            If Me.NAME = "" Then Me.NAME = "Ring template"
        End Sub

        ''' <summary>
        ''' Converts in place, so calling it twice applies the factor twice; DoRound is used only by
        ''' the segments, and only their positions are converted.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, DoRound As Boolean)

            'ring units
            Me.T *= U.D
            Me.Length *= U.L
            Me.D *= U.L

            For Each s As SegmentalLiningPositioned In SEGS
                s.ModifyUnits(U, DoRound)
            Next

        End Sub


        ''' <summary>
        ''' Shifts each segment's reference angle and wraps it once into 0 to 360: 350 + 20 gives
        ''' 370, then 10, and 10 - 30 gives -20, then 340; a result of exactly 360 is kept, and a
        ''' shift of more than a full turn is only reduced by one turn.
        ''' </summary>
        Public Sub OffsetSegments(ByRef ANG_DEG As Double)
            'offsets all of the segments in the ring
            'by the angle
            For Each aSEG As SegmentalLiningPositioned In SEGS
                aSEG.THETA_REF += ANG_DEG
                If aSEG.THETA_REF > 360 Then aSEG.THETA_REF += -360
                If aSEG.THETA_REF < 0 Then aSEG.THETA_REF = 360 + aSEG.THETA_REF
            Next
        End Sub

        Public Function ReturnTotalTaper(ByRef MyI As ProjectInformation) As Double
            'returns the longitudinal offset between the leading end (along the axis) and the trailing end
            Select Case Me.IsTapered
                Case IS_TAPERED_NONE
                    Return 0
                Case IS_TAPERED_LINEAR
                    'the taper offset is simply the DX value
                    Return Me.TaperOffsetDX
                Case IS_TAPERED_ANGLE_TAPER
                    'convert the angle to a dx value
                    Return Me.D * MyI.ConvLD * Math.Tan(RAD(TaperOffsetDX)) * 2
            End Select

        End Function

        ''' <summary>
        ''' Half the diameter divided by MinTurnRadius, times Length, gives the offset at the ring
        ''' edge; it is doubled for both sides, scaled by ConvLD and rounded to RoundDX places.
        ''' Example: D = 6, MinTurnRadius = 300 and Length = 1.5 give 3 / 300 * 1.5 = 0.015, then
        ''' 0.03 times ConvLD.
        ''' </summary>
        Public Function ReturnRequiredDeviation(ByRef MyI As ProjectInformation) As Double
            Dim baseverticaloffset As Double = Me.D / 2
            ' A zero MinTurnRadius makes this Double division non-finite rather than throwing.
            Dim arccentervstart As Double = baseverticaloffset / Me.MinTurnRadius * Me.Length
            Dim txt2 As Double = arccentervstart * MyI.ConvLD * 2 'the arc line forms the hypotenuse
            Dim FDX As Double = Math.Round(txt2, MyI.RoundDX)
            Return FDX
        End Function

        ''' <summary>
        ''' Linear search that returns the first template whose TAG matches, so a later template
        ''' with the same tag is never found; a missing list, an empty list or no match gives
        ''' Nothing.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef L As List(Of TunnelRingTemplate), ByRef TAG_TO_MATCH As String) As TunnelRingTemplate
            If (L Is Nothing) Then Return Nothing
            If L.Count = 0 Then Return Nothing
            For Each o As TunnelRingTemplate In L
                If (o.TAG = TAG_TO_MATCH) Then Return o
            Next
            Return Nothing
        End Function
        Public Shared Function ReturnIndexFromTag(ByRef L As List(Of TunnelRingTemplate), ByRef TAG_TO_MATCH As String) As Integer
            'returns -1 for failure
            If (L Is Nothing) Then Return -1
            If L.Count = 0 Then Return -1

            ' Index starts at -1 and is raised before each comparison, so the first element
            ' reports 0 and the result equals the list position of the match.
            Dim Index As Integer = -1
            For Each o As TunnelRingTemplate In L
                Index += 1
                If (o.TAG = TAG_TO_MATCH) Then Return Index
            Next
            Return -1
        End Function


        ''' <summary>
        ''' Builds a 4-row string grid for a range editor. The rows hold the segment number, section
        ''' name, start angle and end angle; columns 0 and 1 hold the two label lines, and each
        ''' segment fills one column from 2 onward in SEGS order.
        ''' </summary>
        Public Function GenerateArrangementTable(ByRef THETA_OFFSET_DEG As Double, ByRef TD As TunnelSegmentSectionHolder) As String(,)

            Dim RG(,) As String 'range editor string
            Dim noSegsInRing As Integer = Me.SEGS.Count
            Dim nX As Integer = noSegsInRing + 1 'the +1 accomodates the labels

            ' ReDim takes inclusive upper bounds, giving rows 0 to 3 and columns 0 to nX.
            ReDim RG(3, nX)

            'set labels
            Dim iX As Integer
            RG(0, iX) = "Panel"
            RG(1, iX) = "Panel"
            RG(2, iX) = "Start Angle"
            RG(3, iX) = "End Angle"

            iX += 1
            RG(0, iX) = "Number"
            RG(1, iX) = "Section"
            RG(2, iX) = "(deg)"
            RG(3, iX) = "(deg)"

            Dim SEGCOUNT As Integer = 0
            For Each aSegment As SegmentalLiningPositioned In Me.SEGS
                iX += 1
                SEGCOUNT += 1

                ' The segment number counts from 1 and is turned into text when assigned.
                RG(0, iX) = SEGCOUNT
                ' Any failure while looking up the section name, such as SectionIndex lying
                ' outside PANELS or TD being Nothing, shows N/A instead of stopping the table.
                Try
                    RG(1, iX) = TD.PANELS(aSegment.SectionIndex).Name
                Catch ex As Exception
                    RG(1, iX) = "N/A"
                End Try
                ' Angles are shifted but not wrapped: a segment with THETA_REF 10 and THETA 40
                ' under an offset of 5 shows -5 to 35.
                RG(2, iX) = aSegment.THETA1 + THETA_OFFSET_DEG
                RG(3, iX) = aSegment.THETA2 + THETA_OFFSET_DEG
            Next
            Return RG
        End Function



    End Class

    Public Class SegmentalLiningPositioned
        'this segment will be revolved around the x-axis
        'of length appropriate for the tunnel
        Public NAME As String
        Public THETA_REF As Double      'the theta angle, this is the midpoint of the segment
        ''' <summary>
        ''' THETA1 and THETA2 use this as the full angular width, half on each side of THETA_REF.
        ''' </summary>
        Public THETA As Double      'the theta angle, this is the midpoint of the segment
        Public TAG As String
        Public IsReversed As Boolean    'TRUE if the segment ordering is reversed (used for adjacent segs)
        Public RING_OWNER_TAG As String 'use to find the section if related from the tunnel ring template
        Public POS As New Node3D()  'the elevation/plan position (use XZ only, y=0)
        Public DIR As New Node3D()  'the azumuth from the +ve x-axis (use XZ only, y=0)

        Public SectionTag As String 'tag for the related section if relevant
        Public SectionIndex As Integer

        ''' <summary>
        ''' Without SetTag the tag stays Nothing, so the shared counter advances only for segments
        ''' created with a tag, not for ones filled from XML.
        ''' </summary>
        Sub New(Optional SetTag As Boolean = False)
            If SetTag Then
                Me.TAG = SegmentalLiningPositioned.GetNextTag
            End If
        End Sub
        ''' <summary>
        ''' The counter is raised before use, so with its start value of -1 the first tag is
        ''' SEGLINP_0; the count is shared by every instance.
        ''' </summary>
        Public Shared Function GetNextTag() As String
            SegmentalLiningPositioned.CounterNextTag += 1
            Return "SEGLINP_" & SegmentalLiningPositioned.CounterNextTag
        End Function
        Public Shared CounterNextTag As Integer = -1

        Function THETA1() As Double
            ' With THETA_REF 90 and THETA 60 this gives 60 and THETA2 gives 120.
            Return Me.THETA_REF - Me.THETA / 2
        End Function
        Function THETA2() As Double
            Return Me.THETA_REF + Me.THETA / 2
        End Function

        ''' <summary>
        ''' Only the position is unit-converted; the angles and the direction are left unchanged.
        ''' </summary>
        Sub ModifyUnits(ByRef U As UnitConversion, DoRound As Boolean)
            Me.POS.ModifyUnits(U, DoRound)
        End Sub


        ''' <summary>
        ''' POS and DIR each receive their own Clone result instead of the shared node objects; the
        ''' copy keeps the same TAG.
        ''' </summary>
        Public Function Clone() As SegmentalLiningPositioned
            Dim copy As New SegmentalLiningPositioned

            copy.NAME = Me.NAME
            copy.THETA_REF = Me.THETA_REF
            copy.THETA = Me.THETA
            copy.TAG = Me.TAG
            copy.IsReversed = Me.IsReversed
            copy.POS = Me.POS.Clone
            copy.DIR = Me.DIR.Clone
            copy.SectionTag = Me.SectionTag
            copy.SectionIndex = Me.SectionIndex

            Return copy
        End Function

        ''' <summary>
        ''' Element names match the cases in ReadXML so that a written segment reads back; numbers
        ''' and the Boolean are turned into text by Visual Basic conversion, and the True or False
        ''' text is accepted by ReadXML's Boolean conversion.
        ''' </summary>
        Public Sub WriteXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "SegmentalLiningPositioned")
            w.WriteStartElement(GENNAME) 'GENNAME used to allow this sub to be called by inherited classes
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("Name", Me.NAME)
            w.WriteElementString("THETA_REF", Me.THETA_REF)
            w.WriteElementString("THETA", Me.THETA)
            w.WriteElementString("TAG", Me.TAG)
            w.WriteElementString("IsReversed", Me.IsReversed)

            ' POS and DIR go out as nested elements, and ReadXML reads each one back into the
            ' existing node object.
            WriteNode3DToXML(w, Me.POS, "POS", "POS")
            WriteNode3DToXML(w, Me.DIR, "DIR", "DIR")

            w.WriteElementString("SectionTag", Me.SectionTag)
            w.WriteElementString("SectionIndex", Me.SectionIndex)

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Fields whose elements are absent keep their current values, so reading into a new object
        ''' leaves them at their defaults.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each o As Xml.XmlNode In wn
                Dim NAME As String = o.LocalName
                Select Case NAME
                    Case "Name"
                        Me.NAME = o.InnerText
                    Case "THETA_REF"
                        Me.THETA_REF = CType(o.InnerText, Double)
                    Case "THETA"
                        Me.THETA = CType(o.InnerText, Double)
                    Case "TAG"
                        Me.TAG = o.InnerText
                    Case "IsReversed"
                        Me.IsReversed = CType(o.InnerText, Boolean)
                    Case "POS"
                        ReadNode3DFromXML(o, Me.POS)
                    Case "DIR"
                        ReadNode3DFromXML(o, Me.DIR)
                    Case "SectionTag"
                        Me.SectionTag = o.InnerText
                    Case "SectionIndex"
                        Me.SectionIndex = CType(o.InnerText, Integer)
                End Select
            Next
        End Sub


    End Class


    Partial Public Class SegmentalLining
        'base class for custom defined segments of a segmental lining
        'typically diaphragm, dual bored or a custom shape
        Public Name As String
        Public TAG As String
        ''' <summary>
        ''' Holds one of the CAT_ constants below.
        ''' </summary>
        Public Category As Integer
        Public Const CAT_MAIN As Integer = 0
        Public Const CAT_KEY As Integer = 1
        Public Const CAT_COUNTER As Integer = 2
        Public Const CAT_COUNTER_MIRROR As Integer = 3
        Public Const CAT_OTHER As Integer = 4

        Public width As Double 'width of the diaphragm
        Public T As Double 'thickness of the diaphragm
        Public LarcStartOut As Double 'distance to the start of the taper on the outside
        Public LarcEndOut As Double 'distance to the start of the taper on the outside
        Public LarcStartIn As Double 'distance to the start of the taper on the outside
        Public LarcEndIn As Double 'distance to the start of the taper on the outside
        Public RADIUS_TYPE As Integer
        Public Const RADIUS_TYPE_EXTERNAL As Integer = 0
        Public Const RADIUS_TYPE_INTERNAL As Integer = 1
        Public Const RADIUS_TYPE_CENTER As Integer = 2
        Public r As Double 'radius

        Public Shape As Integer
        Public Const SHAPE_RECT As Integer = 0
        Public Const SHAPE_TRAPEZOIDAL As Integer = 1
        Public Const SHAPE_ROMBOIDAL As Integer = 2
        Public Const SHAPE_HONEYCOMB As Integer = 3

        ''' <summary>
        ''' Starts at TAPER_DEFINE_ANGLE, so the angle pair applies unless TAPER_DEFINE_OFFSETS is
        ''' set.
        ''' </summary>
        Public TAPER_DEFINITION As Integer = 0
        Public Const TAPER_DEFINE_ANGLE As Integer = 0
        Public Const TAPER_DEFINE_OFFSETS As Integer = 1
        'TAPER defined by angles
        Public taperAngleLeft As Double    'defines the angle of the left or long-start end
        Public taperAngleRight As Double    'the right or long-end side
        'driven geom
        Public taperOffsetLeft As Double    'defines the longitudinal offset of the left or long-start end
        Public taperOffsetRight As Double    'the right or long-end side

        Public TAPER_CIRCUMFERANCE_TYPE As Integer
        Public Const TAPER_CIRCUMFERANCE_NONE As Integer = 0
        Public Const TAPER_CIRCUMFERANCE_SYMMETRICAL As Integer = 1
        Public Const TAPER_CIRCUMFERANCE_END_SIDE As Integer = 2
        Public CenterOffsetFromStart As Double    'defines the location of the tapers from the centerline
        Public taperLongStart As Double
        Public taperLongEnd As Double
        Public taperVerticalStart As Double
        Public taperVerticalEnd As Double


        Public THETA_DEG As Double    'the elevation angle of the tunnel axis

        Public HoneyCombOffset As Double

        Public TAG_JOINT_LEFT As String
        Public TAG_JOINT_RIGHT As String

        Public RADIAL_SLANT_TYPE As Integer = 0
        Public Const RADIAL_SLANT_NONE As Integer = 0
        Public Const RADIAL_SLANT_ANGLE As Integer = 1
        Public Const RADIAL_SLANT_OFFSET As Integer = 2
        Public RadialSlant_DEG As Double = 0
        Public RadialSland_Offset As Double

        Public ConcMatIndex As Integer = 0  'index in the concrete material array

        ''' <summary>
        ''' Me.GetNextTag calls the shared function, so the tag comes from the class-wide counter.
        ''' </summary>
        Sub New(Optional SetTag As Boolean = False)
            If SetTag Then
                Me.TAG = Me.GetNextTag
            End If
        End Sub


        ''' <summary>
        ''' The first tag issued is SEGLN_0 because the counter starts at -1; WriteXMLlist saves the
        ''' counter and ReadXMLlist restores it.
        ''' </summary>
        Public Shared Function GetNextTag() As String
            SegmentalLining.CounterNextSegmentalLining += 1
            Return "SEGLN_" & SegmentalLining.CounterNextSegmentalLining
        End Function

        Public Shared CounterNextSegmentalLining As Integer = -1


        ''' <summary>
        ''' Starts from an untagged instance, so with CopyTag False the copy has no TAG and uses no
        ''' counter value; GetNextTag can supply one when the copy needs its own tag.
        ''' </summary>
        Public Function Clone(Optional ByVal CopyTag As Boolean = True) As SegmentalLining
            Dim copy As SegmentalLining = New SegmentalLining(False)
            copy.HoneyCombOffset = Me.HoneyCombOffset
            copy.LarcEndIn = Me.LarcEndIn
            copy.LarcEndOut = Me.LarcEndOut
            copy.LarcStartOut = Me.LarcStartOut
            copy.LarcStartIn = Me.LarcStartIn
            copy.RADIAL_SLANT_TYPE = Me.RADIAL_SLANT_TYPE
            copy.RADIUS_TYPE = Me.RADIUS_TYPE
            copy.RadialSland_Offset = Me.RadialSland_Offset
            copy.RadialSlant_DEG = Me.RadialSlant_DEG
            copy.Shape = Me.Shape
            copy.CenterOffsetFromStart = Me.CenterOffsetFromStart
            copy.T = Me.T
            copy.r = Me.r
            copy.Name = Me.Name
            If CopyTag Then copy.TAG = Me.TAG
            copy.taperAngleLeft = Me.taperAngleLeft
            copy.taperAngleRight = Me.taperAngleRight
            copy.taperLongEnd = Me.taperLongEnd
            copy.taperLongStart = Me.taperLongStart
            copy.taperOffsetLeft = Me.taperOffsetLeft
            copy.taperOffsetRight = Me.taperOffsetRight
            copy.taperVerticalEnd = Me.taperVerticalEnd
            copy.taperVerticalStart = Me.taperVerticalStart
            copy.TAG_JOINT_LEFT = Me.TAG_JOINT_LEFT
            copy.TAG_JOINT_RIGHT = Me.TAG_JOINT_RIGHT
            copy.TAPER_DEFINITION = Me.TAPER_DEFINITION
            copy.THETA_DEG = Me.THETA_DEG
            copy.width = Me.width
            copy.TAPER_CIRCUMFERANCE_TYPE = Me.TAPER_CIRCUMFERANCE_TYPE
            copy.ConcMatIndex = Me.ConcMatIndex
            copy.Category = Me.Category

            Return copy
        End Function


        ''' <summary>
        ''' Radius r uses the U.L factor and U.rL rounding, and every other length uses U.D and
        ''' U.rD; angles, type codes and indexes are not converted. Rounding comes after scaling, so
        ''' 12.3456 scaled by 1 with rD = 2 is stored as 12.35.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            Me.HoneyCombOffset *= U.D
            Me.LarcEndIn *= U.D
            Me.LarcEndOut *= U.D
            Me.LarcStartOut *= U.D
            Me.LarcStartIn *= U.D
            Me.RadialSland_Offset *= U.D
            Me.CenterOffsetFromStart *= U.D

            Me.T *= U.D
            Me.r *= U.L 'radius can be in metres
            Me.taperLongEnd *= U.D
            Me.taperLongStart *= U.D
            Me.taperOffsetLeft *= U.D
            Me.taperOffsetRight *= U.D
            Me.taperVerticalEnd *= U.D
            Me.taperVerticalStart *= U.D
            Me.width *= U.D

            If DoRound Then
                Me.HoneyCombOffset = Math.Round(Me.HoneyCombOffset, U.rD)
                Me.LarcEndIn = Math.Round(Me.LarcEndIn, U.rD)
                Me.LarcEndOut = Math.Round(Me.LarcEndOut, U.rD)
                Me.LarcStartOut = Math.Round(Me.LarcStartOut, U.rD)
                Me.LarcStartIn = Math.Round(Me.LarcStartIn, U.rD)
                Me.RadialSland_Offset = Math.Round(Me.RadialSland_Offset, U.rD)
                Me.CenterOffsetFromStart = Math.Round(Me.CenterOffsetFromStart, U.rD)

                Me.T = Math.Round(Me.T, U.rD)
                Me.r = Math.Round(Me.r, U.rL)
                Me.taperLongEnd = Math.Round(Me.taperLongEnd, U.rD)
                Me.taperLongStart = Math.Round(Me.taperLongStart, U.rD)
                Me.taperOffsetLeft = Math.Round(Me.taperOffsetLeft, U.rD)
                Me.taperOffsetRight = Math.Round(Me.taperOffsetRight, U.rD)
                Me.taperVerticalEnd = Math.Round(Me.taperVerticalEnd, U.rD)
                Me.taperVerticalStart = Math.Round(Me.taperVerticalStart, U.rD)

                Me.width = Math.Round(Me.width, U.rD)
            End If
        End Sub

        ''' <summary>
        ''' The counter is written before the items so that a saved file carries the next-tag
        ''' position; each item is written under the name SegmentalLining, which ReadXMLlist looks
        ''' for, with its list position from 0 as its ID.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of SegmentalLining), ByRef ID As String, Optional ByRef GENNAME As String = "SegmentalLiningList")
            w.WriteStartElement(GENNAME) 'GENNAME used to allow this sub to be called by inherited classes
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("CounterNextSegmentalLining", CounterNextSegmentalLining)
            Dim ii As Integer = -1
            For Each o As SegmentalLining In L
                ii += 1
                o.WriteToXML(w, ii, "SegmentalLining")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Items are appended to L without clearing it, so reading into a filled list adds to it.
        ''' Each new instance is built untagged and takes its TAG from the XML, while the counter is
        ''' set straight from the saved value, so later GetNextTag calls continue after it.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of SegmentalLining))
            For Each n As Xml.XmlNode In wn
                Dim NAMEc As String = n.LocalName
                Select Case NAMEc
                    Case "CounterNextSegmentalLining"
                        CounterNextSegmentalLining = n.InnerText
                    Case "SegmentalLining"
                        Dim aIN As SegmentalLining
                        aIN = New SegmentalLining()
                        aIN.ReadXML(n.ChildNodes)
                        L.Add(aIN)
                End Select
            Next
        End Sub
    End Class
End Module
End Namespace
