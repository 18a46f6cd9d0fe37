' Builds tunnel lining segment geometry: a joint type that loads its dimensions from XML, reports
' the offsets its profile adds, and rescales its lengths, plus a generator that lays out the
' segments of a ring. The generator always makes one rectangular main segment "A". When whole main
' segments do not fill 360 degrees, it also makes a key "C" and two counter segments "BL" and
' "BR", whose tapers are sized from the key's so they close against it. A start-ring template is
' then built by searching a segment list for each category and shape by diameter, width and
' thickness.
Option Strict Off
Option Explicit On
Imports System.Runtime.CompilerServices
Imports DEEPEX2014

Namespace DEEPEX2014
Partial Module MOD_SegmentalLining


    Partial Public Class SegmentalJoint

        ''' <summary>
        ''' Copies each recognised child element into the matching field by its local name.
        ''' Unrecognised elements are skipped, and fields with no element keep their current values.
        ''' The XML element "Tag" fills TAG. CDbl, CInt and CBool convert using the current culture
        ''' and throw if the text cannot be converted, leaving the fields before the bad element
        ''' already set.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each N As Xml.XmlNode In wn
                Select Case N.LocalName
                    Case "NAME"
                        Name = N.InnerText

                    Case "TYPE"
                        TYPE = CInt(N.InnerText)

                    Case "Joint_L"
                        Joint_L = CDbl(N.InnerText)


                    Case "Tag"
                        TAG = N.InnerText
                    Case "Internal_hr"
                        Internal_hr = CDbl(N.InnerText)
                    Case "Internal_t"
                        Internal_t = CDbl(N.InnerText)
                    Case "Internal_slant"
                        Internal_slant = CDbl(N.InnerText)
                    Case "Internal_Chamfer"
                        Internal_Chamfer = CDbl(N.InnerText)
                    Case "Internal_ChamferT"
                        Internal_ChamferT = CDbl(N.InnerText)
                    Case "InternalJointType"
                        InternalJointType = CInt(N.InnerText)

                    Case "External_hr"
                        External_hr = CDbl(N.InnerText)
                    Case "External_t"
                        External_t = CDbl(N.InnerText)
                    Case "External_slantOut"
                        External_slantOut = CDbl(N.InnerText)
                    Case "External_JointIsInternal"
                        External_JointIsInternal = CBool(N.InnerText)
                    Case "External_slantIn"
                        External_slantIn = CDbl(N.InnerText)
                    Case "External_hst"
                        External_hst = CDbl(N.InnerText)
                    Case "External_tOUT"
                        External_tOUT = CDbl(N.InnerText)

                    Case "External_HasSmallInsertStart"
                        External_HasSmallInsertStart = CBool(N.InnerText)
                    Case "External_hInsert"
                        External_hInsert = CDbl(N.InnerText)
                    Case "External_tInsert"
                        External_tInsert = CDbl(N.InnerText)
                    Case "External_HasChamfer"
                        External_HasChamfer = CBool(N.InnerText)
                    Case "External_Chamfer"
                        External_Chamfer = CDbl(N.InnerText)

                    Case "rConvex"
                        rConvex = CDbl(N.InnerText)


                End Select
            Next N
        End Sub

        ''' <summary>
        ''' Returns the zero-based position of the first joint whose TAG equals TAG_TO_MATCH, so a
        ''' duplicate tag always resolves to its earliest entry. It returns -1 for a null list, an
        ''' empty list or no match.
        ''' </summary>
        Public Shared Function ReturnIndexFromTag(ByRef L As List(Of SegmentalJoint), ByRef TAG_TO_MATCH As String) As Integer
            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            Dim ii As Integer = -1
            For Each jnt In L
                ' The counter is advanced before the comparison, so the first element reports 0.
                ii += 1
                If jnt.TAG = TAG_TO_MATCH Then
                    Return ii
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Returns the first joint whose TAG matches, or Nothing when the list is null, empty or
        ''' has no match. Like ReturnIndexFromTag, duplicates resolve to the earliest entry.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef L As List(Of SegmentalJoint), ByRef TAG_TO_MATCH As String) As SegmentalJoint
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            Dim ii As Integer = -1
            For Each jnt In L
                If jnt.TAG = TAG_TO_MATCH Then
                    Return jnt
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Gives the radial depth the joint adds on the outer side. Returning Nothing from a Double
        ''' function yields 0, so None types, unlisted types and any other case all report 0.
        ''' </summary>
        Public Function ReturnOuterOffset() As Double
            Select Case TYPE
                Case JOINT_ADDYTIVITY_TYPE.None
                    Return Nothing

                Case JOINT_ADDYTIVITY_TYPE.Addditive, JOINT_ADDYTIVITY_TYPE.Both_Ways_Varying
                    ' When the external joint is of the internal kind, the offset is the full
                    ' stack of both slants, the recess, the step and the insert height and
                    ' thickness. For example, slants 5 and 3, hr 10, hst 2, insert 4 and 1 give
                    ' 25. Otherwise only the inward slant plus the recess counts: slant 3 with hr
                    ' 10 gives 13.
                    If Me.External_JointIsInternal Then
                        Return Me.External_slantOut + Me.External_slantIn _
                                + Me.External_hr + Me.External_hst + Me.External_hInsert + Me.External_tInsert
                    Else
                        Return Me.External_slantIn + Me.External_hr
                    End If

            End Select
            Return Nothing
        End Function

        ''' <summary>
        ''' Gives the radial depth the joint adds on the inner side, built from the recess height
        ''' and slant, plus the chamfer when InternalJointType is 1. None, other additivity types
        ''' and any InternalJointType other than 0 or 1 fall through to Nothing, which is 0 as a
        ''' Double.
        ''' </summary>
        Public Function ReturnInternalOffset() As Double
            Select Case TYPE
                Case JOINT_ADDYTIVITY_TYPE.None
                    Return Nothing

                Case JOINT_ADDYTIVITY_TYPE.Addditive, JOINT_ADDYTIVITY_TYPE.Both_Ways_Varying
                    Select Case Me.InternalJointType
                        Case 0
                            Return Me.Internal_hr + Me.Internal_slant
                        Case 1
                            Return Me.Internal_hr + Me.Internal_slant + Me.Internal_Chamfer
                    End Select

            End Select
            Return Nothing
        End Function

        ''' <summary>
        ''' Multiplies every length field by the factor U.D. TYPE, InternalJointType and the Boolean
        ''' flags are left untouched. Each call scales again, so calling it twice with the same
        ''' factor applies the factor squared.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByVal DoRound As Boolean)
            Me.Joint_L *= U.D
            Me.Internal_hr *= U.D
            Me.Internal_t *= U.D
            Me.Internal_slant *= U.D
            Me.Internal_Chamfer *= U.D
            Me.Internal_ChamferT *= U.D
            Me.External_hr *= U.D
            Me.External_t *= U.D
            Me.External_slantOut *= U.D
            Me.External_slantIn *= U.D
            Me.External_hst *= U.D
            Me.External_tOUT *= U.D
            Me.External_hInsert *= U.D
            Me.External_tInsert *= U.D
            Me.External_Chamfer *= U.D
            Me.rConvex *= U.D

            ' Rounding happens only after all fields are scaled, to U.rD decimals. Math.Round with
            ' no mode rounds midpoints to even.
            If DoRound Then
                Me.Joint_L = Math.Round(Me.Joint_L, U.rD)
                Me.Internal_hr = Math.Round(Me.Internal_hr, U.rD)
                Me.Internal_t = Math.Round(Me.Internal_t, U.rD)
                Me.Internal_slant = Math.Round(Me.Internal_slant, U.rD)
                Me.Internal_Chamfer = Math.Round(Me.Internal_Chamfer, U.rD)
                Me.Internal_ChamferT = Math.Round(Me.Internal_ChamferT, U.rD)
                Me.External_hr = Math.Round(Me.External_hr, U.rD)
                Me.External_t = Math.Round(Me.External_t, U.rD)
                Me.External_slantOut = Math.Round(Me.External_slantOut, U.rD)
                Me.External_slantIn = Math.Round(Me.External_slantIn, U.rD)
                Me.External_hst = Math.Round(Me.External_hst, U.rD)
                Me.External_tOUT = Math.Round(Me.External_tOUT, U.rD)
                Me.External_hInsert = Math.Round(Me.External_hInsert, U.rD)
                Me.External_tInsert = Math.Round(Me.External_tInsert, U.rD)
                Me.External_Chamfer = Math.Round(Me.External_Chamfer, U.rD)
                Me.rConvex = Math.Round(Me.rConvex, U.rD)

            End If


        End Sub


    End Class

    Partial Public Class SegmentalRingGenerator
        ''' <summary>
        ''' Produces the ring's segment list and ensures the section holder has at least one joint.
        ''' When the holder has no joints, a default flat joint is created and added first, so the
        ''' last-joint lookup below always has an entry. Every generated segment gets the tag of the
        ''' last joint in s.JOINTS on both its left and right faces. The method returns Nothing,
        ''' leaving tags unassigned, when the arrangement option is not handled.
        ''' </summary>
        Public Shared Function GenerateSegmentalRingsAndJoints(ByRef s As TunnelSegmentSectionHolder, _
                                                               ByVal ArrangementOption As Integer, _
                                                    ByRef D As Double, _
                                                    ByRef t As Double, _
                                                    ByRef MyI As ProjectInformation, _
                                                    Optional ByRef angPreffered As Double = 67.5, _
                            Optional ByVal Ldx As Double = -1) As List(Of SegmentalLining)

            'as a number it can be indiced in the section holders list of joint
            If s.JOINTS.Count = 0 Then
                Dim J As SegmentalJoint = GenerateDefaultFlatJoint(MyI)
                s.JOINTS.Add(J)
            End If

            Dim SR As List(Of SegmentalLining) = GenerateSegmentalRings(ArrangementOption, D, t, MyI, angPreffered, Ldx)

            If Not SR Is Nothing Then
                Dim CurrentJoint As SegmentalJoint = s.JOINTS(s.JOINTS.Count - 1)
                For Each rr In SR
                    rr.TAG_JOINT_LEFT = CurrentJoint.TAG
                    rr.TAG_JOINT_RIGHT = CurrentJoint.TAG
                Next

            End If

            Return SR

        End Function
        ''' <summary>
        ''' Dispatches on the arrangement option. Only option 0, the rectangular layout, is handled,
        ''' and any other value returns Nothing.
        ''' </summary>
        Public Shared Function GenerateSegmentalRings(ByVal ArrangementOption As Integer, _
                                                      ByRef D As Double, _
                                                      ByRef t As Double, _
                                                      ByRef MyI As ProjectInformation, _
                                                      Optional ByRef angPreffered As Double = 67.5, _
                                       Optional ByVal Ldx As Double = -1) As List(Of SegmentalLining)
            Select Case ArrangementOption
                Case 0
                    Return GenerateSegmentalRingsRectTyp(D, t, MyI, angPreffered, Ldx)
            End Select
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns one entry per segment kind, not one per physical segment. The list is main "A",
        ''' then "BL", "BR" and key "C" when needed, in that order.
        ''' </summary>
        Public Shared Function GenerateSegmentalRingsRectTyp(ByRef D As Double, _
                                                    ByRef t As Double, _
                                                    ByRef MyI As ProjectInformation, _
                                                    ByVal AngPreferred As Double, _
                                                    Optional ByVal Ldx As Double = -1) As List(Of SegmentalLining)
            Dim newList As New List(Of SegmentalLining)
            ' CInt rounds to the nearest integer, with halves going to even. At the default 67.5
            ' degrees, 360 / 67.5 = 5.33 gives 5 segments and 22.5 degrees left over. At 80
            ' degrees the quotient 4.5 rounds to 4, leaving 40. At 100 degrees, 3.6 rounds up to
            ' 4, and the remainder of -40 adds no key.
            Dim nSegs As Integer = CInt(360.0 / AngPreferred)
            'main segs
            Dim supAngle As Double = 360.0 - AngPreferred * nSegs
            Dim NewSeg As New SegmentalLining(True)
            NewSeg = GenerateRectSegment(D, t, MyI, AngPreferred, Ldx)
            NewSeg.Category = SEGMENTAL_RING_CATEGORY.MainSegment
            NewSeg.Name = "A" : newList.Add(NewSeg)

            ' A positive leftover angle triggers the key and counters. An exact fit such as 90
            ' degrees, with a leftover of 0, returns only "A".
            If supAngle > 0 Then
                'add four corners
                Dim cSeg As New SegmentalLining(False)
                ' The key taper is 2 * sc, which is 16 in English units and 50 otherwise. Its
                ' per-side offset of half that, 8 or 25, is what each counter segment loses at its
                ' far end.
                Dim sc As Double = IIf(MyI.UnitSystem = UNITS.English, 8, 25)
                cSeg = GenerateKeySegment(D, t, MyI, supAngle, sc * 2, Ldx)
                cSeg.Name = "C"

                Dim counterSeg1 As New SegmentalLining(False)
                ' Counter segments keep the full preferred angle; only the key takes the leftover
                ' angle. They are tapered by the key's right-side offset, so the key's growth of
                ' 50 at its end is matched by the two counters shrinking 25 each.
                counterSeg1 = GenerateCounterSegmentOneSide(D, t, MyI, AngPreferred, cSeg.taperOffsetRight, Ldx)
                counterSeg1.Name = "BL"

                Dim counterSeg2 As New SegmentalLining(False)
                counterSeg2 = GenerateCounterSegmentOneSideMirror(D, t, MyI, AngPreferred, cSeg.taperOffsetRight, Ldx)
                counterSeg2.Name = "BR"

                newList.Add(counterSeg1)
                newList.Add(counterSeg2)

                newList.Add(cSeg)

            End If

            Return newList
        End Function

        ''' <summary>
        ''' Builds a rectangular segment centred on the ring radius, with equal outer arc lengths at
        ''' both ends. With no positive Ldx, the width defaults to 145.7, or 54 in English units.
        ''' </summary>
        Public Shared Function GenerateRectSegment(ByRef D As Double, _
                                                     ByRef tdx As Double, _
                                                     ByRef MyI As ProjectInformation, _
                                                     ByRef AngDEG As Double, _
                                                     Optional ByVal Ldx As Double = -1) As SegmentalLining

            Dim Res As New SegmentalLining(True)
            Res.RADIUS_TYPE = RADIAL_DEF.Center_To_Segment
            Res.r = D / 2
            Res.T = tdx
            Res.Shape = SEGMENT_SHAPE.Rectangular
            Res.THETA_DEG = AngDEG
            If Ldx > 0 Then
                Res.width = Ldx
            Else
                Dim tKeyLengtEng As Double = 145.7
                If MyI.UnitSystem = UNITS.English Then
                    tKeyLengtEng = 54
                End If
                Res.width = tKeyLengtEng
            End If
            ' LarcStartOut is RAD(THETA_DEG) * r, scaled by MyI.ConvDX. The end arc copies it
            ' because a rectangular segment has no taper.
            Res.LarcStartOut = RAD(Res.THETA_DEG) * Res.r * MyI.ConvDX
            Res.LarcEndOut = Res.LarcStartOut

            Res.CenterOffsetFromStart = Res.width / 2
            Res.Category = SEGMENTAL_RING_CATEGORY.MainSegment
            Return Res
        End Function
        ''' <summary>
        ''' Builds the left-hand counter segment: a trapezoid whose end arc is shorter than its
        ''' start by TaperDX, with the taper on the left side only. The width default is the same as
        ''' in GenerateRectSegment.
        ''' </summary>
        Public Shared Function GenerateCounterSegmentOneSide(ByRef D As Double, _
                                                              ByRef tdx As Double, _
                                                              ByRef MyI As ProjectInformation, _
                                                              ByRef AngDEG As Double, _
                                                              ByRef TaperDX As Double, _
                                                              Optional ByVal Ldx As Double = -1) As SegmentalLining

            Dim Res As New SegmentalLining(True)
            Res.RADIUS_TYPE = RADIAL_DEF.Center_To_Segment
            Res.r = D / 2
            Res.T = tdx
            Res.Shape = SEGMENT_SHAPE.Trapezoidal_Bottom
            Res.THETA_DEG = AngDEG
            If Ldx > 0 Then
                Res.width = Ldx
            Else
                Dim tKeyLengtEng As Double = 145.7
                If MyI.UnitSystem = UNITS.English Then
                    tKeyLengtEng = 54
                End If
                Res.width = tKeyLengtEng
            End If
            Res.LarcStartOut = RAD(Res.THETA_DEG) * Res.r * MyI.ConvDX
            Res.LarcEndOut = Res.LarcStartOut - TaperDX
            ' The negative offset and angle mark the left edge as leaning inward. For TaperDX 25
            ' and width 145.7, the arctangent ratio is -25 / 145.7, about -0.172, passed through
            ' DEG. The right side keeps its default values.
            Res.taperOffsetLeft = -TaperDX
            Res.TAPER_DEFINITION = TAPER_DEFINTION.Angle_Defined
            Res.taperAngleLeft = DEG(Math.Atan(-TaperDX / Res.width))
            Res.Category = SEGMENTAL_RING_CATEGORY.CounterSegSize
            Res.CenterOffsetFromStart = Res.width / 2
            Return Res

        End Function

        ''' <summary>
        ''' Mirror of GenerateCounterSegmentOneSide with the taper moved to the right edge. It uses
        ''' its own category, so the start-ring search can find the right-hand piece separately from
        ''' the left-hand one.
        ''' </summary>
        Public Shared Function GenerateCounterSegmentOneSideMirror(ByRef D As Double, _
                                                                          ByRef tdx As Double, _
                                                                          ByRef MyI As ProjectInformation, _
                                                                          ByRef AngDEG As Double, _
                                                                          ByRef TaperDX As Double, _
                                                                          Optional ByVal Ldx As Double = -1) As SegmentalLining

            Dim Res As New SegmentalLining(True)
            Res.RADIUS_TYPE = RADIAL_DEF.Center_To_Segment
            Res.r = D / 2
            Res.T = tdx
            Res.Shape = SEGMENT_SHAPE.Trapezoidal_Bottom
            Res.THETA_DEG = AngDEG
            If Ldx > 0 Then
                Res.width = Ldx
            Else
                Dim tKeyLengtEng As Double = 145.7
                If MyI.UnitSystem = UNITS.English Then
                    tKeyLengtEng = 54
                End If
                Res.width = tKeyLengtEng
            End If
            Res.LarcStartOut = RAD(Res.THETA_DEG) * Res.r * MyI.ConvDX
            Res.LarcEndOut = Res.LarcStartOut - TaperDX
            Res.taperOffsetRight = -TaperDX
            Res.TAPER_DEFINITION = TAPER_DEFINTION.Angle_Defined
            Res.taperAngleRight = DEG(Math.Atan(-TaperDX / Res.width))
            Res.Category = SEGMENTAL_RING_CATEGORY.CounterSegSizeMirror
            Res.CenterOffsetFromStart = Res.width / 2
            Return Res

        End Function

        ''' <summary>
        ''' Builds the key segment. Its end arc is longer than its start by TaperDX, split evenly as
        ''' TaperDX / 2 on each side, with matching angles of the arctangent of (TaperDX / 2) /
        ''' width. With TaperDX 50 and width 145.7, each side uses the ratio 25 / 145.7. That is the
        ''' same magnitude, of opposite sign, as a counter segment tapered by 25, so the key's edges
        ''' line up with the counters' tapered edges.
        ''' </summary>
        Public Shared Function GenerateKeySegment(ByRef D As Double, _
                                                       ByRef tdx As Double, _
                                                       ByRef MyI As ProjectInformation, _
                                                       ByRef AngDEG As Double, _
                                                       ByRef TaperDX As Double, _
                                                       Optional ByVal Ldx As Double = -1) As SegmentalLining
            Dim Res As New SegmentalLining(True)
            Res.RADIUS_TYPE = RADIAL_DEF.Center_To_Segment
            Res.r = D / 2
            Res.T = tdx
            Res.Shape = SEGMENT_SHAPE.Trapezoidal_Bottom
            Res.THETA_DEG = AngDEG
            If Ldx > 0 Then
                Res.width = Ldx
            Else
                Dim tKeyLengtEng As Double = 145.7
                If MyI.UnitSystem = UNITS.English Then
                    tKeyLengtEng = 54
                End If
                Res.width = tKeyLengtEng
            End If
            Res.LarcStartOut = RAD(Res.THETA_DEG) * Res.r * MyI.ConvDX
            Res.taperOffsetRight = TaperDX / 2
            Res.taperOffsetLeft = TaperDX / 2
            Res.LarcEndOut = Res.LarcStartOut + TaperDX
            Res.TAPER_DEFINITION = TAPER_DEFINTION.Angle_Defined
            Res.taperAngleRight = DEG(Math.Atan(TaperDX / 2 / Res.width))
            Res.taperAngleLeft = Res.taperAngleRight
            Res.Category = SEGMENTAL_RING_CATEGORY.KeySegment
            Res.CenterOffsetFromStart = Res.width / 2
            Return Res

        End Function
        ''' <summary>
        ''' Builds a standalone key "C" using the same unit-dependent taper as
        ''' GenerateSegmentalRingsRectTyp, 16 or 50. It is declared without a return type, so
        ''' callers receive it as Object.
        ''' </summary>
        Public Shared Function GenerateKeySegmentQuick(ByRef D As Double, _
                                                        ByRef tdx As Double, _
                                                        ByRef MyI As ProjectInformation, _
                                                        ByRef AngKey As Double, _
                                                        Optional ByVal Ldx As Double = -1)
            Dim newSeg As New SegmentalLining(False)
            Dim sc As Double = IIf(MyI.UnitSystem = UNITS.English, 8, 25)
            newSeg = GenerateKeySegment(D, tdx, MyI, AngKey, sc * 2, Ldx)
            newSeg.Name = "C"

            Return newSeg
        End Function

        ''' <summary>
        ''' Builds a standalone rectangular main segment "A". With no declared return type, callers
        ''' receive it as Object.
        ''' </summary>
        Public Shared Function GeneraterMainSegmentQuick(ByRef D As Double, _
                                                        ByRef tdx As Double, _
                                                        ByRef MyI As ProjectInformation, _
                                                        ByRef AngPreferred As Double, _
                                                        Optional ByVal Ldx As Double = -1)
            Dim newSeg As New SegmentalLining(False)
            newSeg = GenerateRectSegment(D, tdx, MyI, AngPreferred, Ldx)
            newSeg.Category = SEGMENTAL_RING_CATEGORY.MainSegment
            newSeg.Name = "A"
            Return newSeg
        End Function

        ''' <summary>
        ''' Wraps GenerateRhombusSegmentOneSide, naming the result "A" and keeping it in the
        ''' main-segment category. Callers receive it as Object.
        ''' </summary>
        Public Shared Function GenerateRhombusSegmentOneSideQuick(ByRef D As Double, _
                                                                    ByRef tdx As Double, _
                                                                    ByRef MyI As ProjectInformation, _
                                                                    ByRef AngPreferred As Double, _
                                                                    ByRef TaperDX As Double, _
                                                                    Optional ByVal Ldx As Double = -1)

            Dim newSeg As New SegmentalLining(False)
            newSeg = GenerateRhombusSegmentOneSide(D, tdx, MyI, AngPreferred, TaperDX, Ldx)
            newSeg.Category = SEGMENTAL_RING_CATEGORY.MainSegment
            newSeg.Name = "A"
            Return newSeg
        End Function
        ''' <summary>
        ''' Builds a parallelogram-like segment: the left edge leans in by TaperDX and the right
        ''' edge leans out by the same amount, with opposite angles. The end arc is still set
        ''' TaperDX shorter than the start.
        ''' </summary>
        Public Shared Function GenerateRhombusSegmentOneSide(ByRef D As Double, _
                                                       ByRef tdx As Double, _
                                                       ByRef MyI As ProjectInformation, _
                                                       ByRef AngDEG As Double, _
                                                       ByRef TaperDX As Double, _
                                                       Optional ByVal Ldx As Double = -1) As SegmentalLining

            Dim Res As New SegmentalLining(True)
            Res.RADIUS_TYPE = RADIAL_DEF.Center_To_Segment
            Res.r = D / 2
            Res.T = tdx
            Res.Shape = SEGMENT_SHAPE.Trapezoidal_Bottom
            Res.THETA_DEG = AngDEG
            If Ldx > 0 Then
                Res.width = Ldx
            Else
                Dim tKeyLengtEng As Double = 145.7
                If MyI.UnitSystem = UNITS.English Then
                    tKeyLengtEng = 54
                End If
                Res.width = tKeyLengtEng
            End If
            Res.LarcStartOut = RAD(Res.THETA_DEG) * Res.r * MyI.ConvDX
            Res.LarcEndOut = Res.LarcStartOut - TaperDX
            Res.taperOffsetLeft = -TaperDX
            Res.taperOffsetRight = TaperDX
            Res.TAPER_DEFINITION = TAPER_DEFINTION.Angle_Defined
            Res.taperAngleLeft = DEG(Math.Atan(-TaperDX / Res.width))
            Res.taperAngleRight = -Res.taperAngleLeft
            Res.Category = SEGMENTAL_RING_CATEGORY.MainSegment
            Res.CenterOffsetFromStart = Res.width / 2
            Return Res

        End Function

        ''' <summary>
        ''' Builds a start-ring template from segments already in SG. Each search returns positions
        ''' of segments matching the diameter, category, shape, DR0 size type, width and thickness.
        ''' A rectangular main segment is required, and Nothing is returned without one. The first
        ''' match of each kind is used.
        ''' </summary>
        Public Shared Function GenerateStartRingRectWithOneKeyTwoCountersQuick(ByRef SG As List(Of SegmentalLining), _
                                                                              ByRef D As Double, _
                                                                              ByRef Tdx As Double, _
                                                                              ByRef WidthDX As Double, _
                                                                              ByRef MyI As ProjectInformation) As TunnelRingTemplate
            Dim MatchingKeySegment = SegmentalLining.MatchBasedOnCategoryAndShape(D, _
                                                                             SEGMENTAL_RING_CATEGORY.KeySegment, _
                                                                             SEGMENT_SHAPE.Trapezoidal_Bottom, SG, _
                                                                             SEGMENT_SIZE_TYPE.DR0, _
                                                                             WidthDX, Tdx)
            Dim MatchingSegmentIndex = SegmentalLining.MatchBasedOnCategoryAndShape(D, _
                                                                                            SEGMENTAL_RING_CATEGORY.MainSegment, _
                                                                                            SEGMENT_SHAPE.Rectangular, SG, _
                                                                                            SEGMENT_SIZE_TYPE.DR0, _
                                                                                            WidthDX, Tdx)
            Dim MatchingCounterSegment = SegmentalLining.MatchBasedOnCategoryAndShape(D, _
                                                                              SEGMENTAL_RING_CATEGORY.CounterSegSize, _
                                                                              SEGMENT_SHAPE.Trapezoidal_Bottom, SG, _
                                                                              SEGMENT_SIZE_TYPE.DR0, _
                                                                              WidthDX, Tdx)
            Dim MatchingCounterSegmentMirror = SegmentalLining.MatchBasedOnCategoryAndShape(D, _
                                                                              SEGMENTAL_RING_CATEGORY.CounterSegSizeMirror, _
                                                                              SEGMENT_SHAPE.Trapezoidal_Bottom, SG, _
                                                                              SEGMENT_SIZE_TYPE.DR0, _
                                                                              WidthDX, Tdx)

            If MatchingSegmentIndex.Count = 0 Then Return Nothing
            Dim KNAME As String = ""
            Dim SegNAME As String = SG(MatchingSegmentIndex(0)).TAG
            Dim CNAME As String = ""
            Dim CMNAME As String = ""
            ' All three of key, left counter and right counter must be found to build the full
            ' ring. If any one is missing, the ring falls back to the main segment alone. And
            ' evaluates every operand, but only Count is read here, so no lookup can fail.
            If MatchingKeySegment.Count > 0 And MatchingCounterSegment.Count > 0 And MatchingCounterSegmentMirror.Count > 0 Then

                KNAME = SG(MatchingKeySegment(0)).TAG
                CNAME = SG(MatchingCounterSegment(0)).TAG
                CMNAME = SG(MatchingCounterSegmentMirror(0)).TAG
                Dim RingTemp = GenerateStartRingRectWithOneKeyTwoCounters(SG, D, KNAME, SegNAME, _
                                                                      CNAME, CMNAME)

                RingTemp.D = D
                RingTemp.T = Tdx
                RingTemp.Length = WidthDX
                ' A negative WidthDX falls back to the main segment's own width. Zero is kept as
                ' given. The length is then scaled by ConvDX and rounded to 4 decimals.
                If WidthDX < 0 Then
                    RingTemp.Length = SG(MatchingSegmentIndex(0)).width
                End If
                RingTemp.Length = Math.Round(RingTemp.Length * MyI.ConvDX, 4)

                Return RingTemp

            Else
                ' Fallback ring built only from the main segment's tag. Its length follows the
                ' same width fallback and rounding as the full ring.
                Dim RingTemp = GenerateStartRingRectWithOnlyOneSection(SG, D, SegNAME)

                RingTemp.D = D
                RingTemp.T = Tdx
                RingTemp.Length = WidthDX
                If WidthDX < 0 Then
                    RingTemp.Length = SG(MatchingSegmentIndex(0)).width
                End If
                RingTemp.Length = Math.Round(RingTemp.Length * MyI.ConvDX, 4)

                Return RingTemp

            End If

        End Function
    End Class

End Module
End Namespace
