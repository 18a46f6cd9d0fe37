' Converts segmental lining sections and segmental joints to and from XML, finds sections by tag
' or by matching properties, and computes a section's outer radius and weight. For each class, the
' element names that WriteToXML writes are the keys that the matching reader switches on, so
' renaming one side breaks round-tripping. SegmentalJoint tags come from a shared counter.
' WriteXMLlist saves that counter and ReadXMLlist restores it, so new tags made after a load
' continue from the saved number. GetWeight relies on GetOuterRadius, and both scale the thickness
' T by MyI.ConvDX before combining it with r.
Imports System.Xml


Namespace DEEPEX2014
Partial Module MOD_SegmentalLining


    Partial Public Class SegmentalLining

        'ATTRIBUTES
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "SegmentalLining")
            ' The numeric fields are handed to WriteElementString and converted to text
            ' implicitly, so each value is stored in its default string form.
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("Category", Category)
            w.WriteElementString("HoneyCombOffset", HoneyCombOffset)
            w.WriteElementString("LarcEndIn", LarcEndIn)
            w.WriteElementString("LarcEndOut", LarcEndOut)
            w.WriteElementString("LarcStartOut", LarcStartOut)
            w.WriteElementString("LarcStartIn", LarcStartIn)
            w.WriteElementString("RADIAL_SLANT_TYPE", RADIAL_SLANT_TYPE)
            w.WriteElementString("RADIUS_TYPE", RADIUS_TYPE)
            w.WriteElementString("Shape", Shape)
            w.WriteElementString("T", T)
            w.WriteElementString("TAG", TAG)
            w.WriteElementString("taperAngleLeft", taperAngleLeft)
            w.WriteElementString("taperAngleRight", taperAngleRight)
            w.WriteElementString("taperLongEnd", taperLongEnd)
            w.WriteElementString("taperLongStart", taperLongStart)
            w.WriteElementString("taperOffsetLeft", taperOffsetLeft)
            w.WriteElementString("taperOffsetRight", taperOffsetRight)
            w.WriteElementString("taperVerticalEnd", taperVerticalEnd)
            w.WriteElementString("taperVerticalStart", taperVerticalStart)
            w.WriteElementString("TAG_JOINT_LEFT", TAG_JOINT_LEFT)
            w.WriteElementString("TAG_JOINT_RIGHT", TAG_JOINT_RIGHT)
            w.WriteElementString("TAPER_DEFINITION", TAPER_DEFINITION)
            w.WriteElementString("THETA_DEG", THETA_DEG)
            w.WriteElementString("width", width)
            w.WriteElementString("CenterOffsetFromStart", CenterOffsetFromStart)
            w.WriteElementString("r", r)
            w.WriteElementString("ConcMatIndex", ConcMatIndex)
            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Only the children whose LocalName matches a case are read, and unknown elements are
        ''' skipped. A field with no element keeps its current value. Text is converted implicitly
        ''' to each field's type, so non-numeric text in a numeric element throws.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each x As XmlNode In wn
                Select Case x.LocalName
                    Case "Name" : Name = x.InnerText
                    Case "Category" : Category = x.InnerText
                    Case "HoneyCombOffset" : HoneyCombOffset = x.InnerText
                    Case "LarcEndIn" : LarcEndIn = x.InnerText
                    Case "LarcEndOut" : LarcEndOut = x.InnerText
                    Case "LarcStartOut" : LarcStartOut = x.InnerText
                    Case "LarcStartIn" : LarcStartIn = x.InnerText
                    Case "RADIAL_SLANT_TYPE" : RADIAL_SLANT_TYPE = x.InnerText
                    Case "RADIUS_TYPE" : RADIUS_TYPE = x.InnerText
                    Case "Shape" : Shape = x.InnerText
                    Case "T" : T = x.InnerText
                    Case "TAG" : TAG = x.InnerText
                    Case "taperAngleLeft" : taperAngleLeft = x.InnerText
                    Case "taperAngleRight" : taperAngleRight = x.InnerText
                    Case "taperLongEnd" : taperLongEnd = x.InnerText
                    Case "taperLongStart" : taperLongStart = x.InnerText
                    Case "taperOffsetLeft" : taperOffsetLeft = x.InnerText
                    Case "taperOffsetRight" : taperOffsetRight = x.InnerText
                    Case "taperVerticalEnd" : taperVerticalEnd = x.InnerText
                    Case "taperVerticalStart" : taperVerticalStart = x.InnerText
                    Case "TAG_JOINT_LEFT" : TAG_JOINT_LEFT = x.InnerText
                    Case "TAG_JOINT_RIGHT" : TAG_JOINT_RIGHT = x.InnerText
                    Case "TAPER_DEFINITION" : TAPER_DEFINITION = x.InnerText
                    Case "THETA_DEG" : THETA_DEG = x.InnerText
                    Case "width" : width = x.InnerText
                    Case "CenterOffsetFromStart" : CenterOffsetFromStart = x.InnerText
                    Case "r" : r = x.InnerText
                    Case "ConcMatIndex" : ConcMatIndex = x.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Scans in list order and returns the first section whose TAG equals the given tag. If
        ''' tags are duplicated, later entries are never found. Returns Nothing for a null list, an
        ''' empty list or no match.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef L As List(Of SegmentalLining), ByRef TAG_TO_MATCH As String) As SegmentalLining
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing

            For Each seg As SegmentalLining In L
                If seg.TAG = TAG_TO_MATCH Then Return seg
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Follows the same order and rules as ReturnFromTag, so a returned index i always points
        ''' at the object ReturnFromTag would give. The value -1 covers a null list, an empty list
        ''' and no match.
        ''' </summary>
        Public Shared Function ReturnIndexFromTag(ByRef L As List(Of SegmentalLining), ByRef TAG_TO_MATCH As String) As Integer
            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            Dim cnt As Integer = -1
            For Each seg As SegmentalLining In L
                cnt += 1
                If seg.TAG = TAG_TO_MATCH Then Return cnt
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Returns the index of the first section in L that matches Seg in shape, category,
        ''' thickness, width, angle and circumference taper type. Its long taper ends must also
        ''' match either as given or swapped, along with its taper definition and its left/right
        ''' angles or offsets. IsReverseMatch reports whether the match is mirrored. When the result
        ''' is -1, ignore IsReverseMatch, because the swapped long-taper check may have set it for a
        ''' candidate that was later rejected. If Seg itself is in L, its own index is returned.
        ''' </summary>
        Public Shared Function FindMatchingSectionForTapers(ByRef Seg As SegmentalLining, ByRef L As List(Of SegmentalLining), ByRef IsReverseMatch As Boolean) As Integer
            ' m is advanced before any skip, so it always equals the index of S in L.
            Dim m As Integer = -1
            For Each S As SegmentalLining In L
                m += 1
                If Seg.Shape <> S.Shape Then Continue For
                If Seg.Category <> S.Category Then Continue For
                If Seg.T <> S.T Then Continue For
                If Seg.width <> S.width Then Continue For
                If Seg.THETA_DEG <> S.THETA_DEG Then Continue For '- not really needed since radial slant mustmatch
                If Seg.TAPER_CIRCUMFERANCE_TYPE <> S.TAPER_CIRCUMFERANCE_TYPE Then Continue For
                '- forward comparison
                Dim overAllMatch As Boolean = True
                ' Example: Seg starts at 300 and ends at 320, while S starts at 320 and ends at
                ' 300. The forward test fails, but the swapped test passes, which sets
                ' IsReverseMatch. A symmetric pair (300 and 300) passes forward and leaves the
                ' flag alone.
                If S.taperLongStart = Seg.taperLongStart And S.taperLongEnd = Seg.taperLongEnd Then
                Else
                    overAllMatch = False
                End If
                '- reverse comparison
                If S.taperLongStart = Seg.taperLongEnd And S.taperLongEnd = Seg.taperLongStart Then
                    If overAllMatch = False Then IsReverseMatch = True
                    overAllMatch = True
                End If

                '- both forward and reversee didn't match
                If overAllMatch = False Then
                    Continue For
                End If
                ' The final verdict on IsReverseMatch comes from the angle or offset comparison
                ' below, which overwrites whatever the long-end check set.
                If Seg.TAPER_DEFINITION <> S.TAPER_DEFINITION Then Continue For
                ' Definitions other than 1 and 2 fall out of the Select without returning, so such
                ' sections are passed over and the loop moves on.
                Select Case Seg.TAPER_DEFINITION
                    Case 1
                        ' Example: Seg has left 2 and right 3, and S has left 3 and right 2. The
                        ' forward test fails and the swapped test succeeds, so the index is
                        ' returned with IsReverseMatch True.
                        If Seg.taperAngleLeft = S.taperAngleLeft And Seg.taperAngleRight = S.taperAngleRight Then
                            IsReverseMatch = False : Return m
                        ElseIf Seg.taperAngleLeft = S.taperAngleRight And Seg.taperAngleRight = S.taperAngleLeft Then
                            IsReverseMatch = True : Return m
                        Else
                            Continue For
                        End If

                    Case 2
                        If Seg.taperOffsetLeft = S.taperOffsetLeft And Seg.taperOffsetRight = S.taperOffsetRight Then
                            IsReverseMatch = False : Return m
                        ElseIf Seg.taperOffsetLeft = S.taperOffsetRight And Seg.taperOffsetRight = S.taperOffsetLeft Then
                            IsReverseMatch = True : Return m
                        Else
                            Continue For
                        End If

                End Select
            Next
            Return -1
        End Function

        '- For the sections list
        Public Shared Function MatchBasedOnCategoryAndShape(ByRef DtoMatch As Double, ByRef CAT_TO_MATCH As Integer, ByRef SHAPE_TO_MATCH As Integer, ByRef L As List(Of SegmentalLining),
                                                            Optional ByVal TAPER_TO_MATCH As Integer = -1,
                                                            Optional ByVal WidthtoMatch As Double = -1,
                                                            Optional ByVal ThicknessToMatch As Double = -1) As List(Of Integer)
            ' Always returns a list, never Nothing, holding the indices into L of the matching
            ' sections in ascending order.
            Dim rL As New List(Of Integer) '- return list
            If L Is Nothing Then Return rL
            If L.Count = 0 Then Return rL
            ' Radii are compared after rounding both sides to 3 decimals. Example: DtoMatch 6.2
            ' gives 3.1. A section with r 3.1004 rounds to 3.1 and passes, while r 3.1006 rounds
            ' to 3.101 and is skipped.
            For i As Integer = 0 To L.Count - 1

                ' diameter consideration - tolerance is of 1mm
                If Math.Round(L(i).r, 3) <> Math.Round(0.5 * DtoMatch, 3) Then Continue For

                ' category and shape consideration
                If L(i).Category = CAT_TO_MATCH And L(i).Shape = SHAPE_TO_MATCH Then
                    ' width & thickness considertation
                    Dim addSeg As Boolean = True
                    ' Width and thickness filters apply only when a positive value is passed, so
                    ' the default -1 disables them. When active, they compare exactly, with no
                    ' rounding.
                    If WidthtoMatch > 0 Then If L(i).width <> WidthtoMatch Then addSeg = False
                    If ThicknessToMatch > 0 Then If L(i).T <> ThicknessToMatch Then addSeg = False

                    ' taper consideration
                    If TAPER_TO_MATCH >= 0 Then If L(i).TAPER_CIRCUMFERANCE_TYPE <> TAPER_TO_MATCH Then addSeg = False

                    If addSeg Then rL.Add(i)

                End If
            Next
            Return rL

        End Function
        ''' <summary>
        ''' RADIUS_TYPE says which surface r describes. With 0, r is already the outer radius. With
        ''' 1, the full thickness is added. With 2, half the thickness is added. Example: with r
        ''' 3.0, T 300 and ConvDX 0.001, type 1 gives 3.3 and type 2 gives 3.15. Any other type
        ''' leaves r_tmp at its default of 0.
        ''' </summary>
        Public Function GetOuterRadius(ByRef MyI As ProjectInformation) As Double
            '- depending on the type of radius, this function computes and returns the outer radius
            '- within the shell of the segment
            Dim r_tmp As Double
            Select Case RADIUS_TYPE
                Case 0
                    r_tmp = r
                Case 2
                    r_tmp = r + T * MyI.ConvDX / 2.0
                Case 1
                    r_tmp = r + T * MyI.ConvDX
            End Select

            Return r_tmp
        End Function
        ''' <summary>
        ''' Weight is the area of the annular sector times width times gCONC, with width scaled by
        ''' ConvDX like T.
        ''' </summary>
        Public Function GetWeight(ByRef gCONC As Double, ByRef MyI As ProjectInformation) As Double

            '- remember radial length is from the inner plane to the outer plane
            '- along smallest side
            Dim ThetaRAD As Double = RAD(THETA_DEG)

            ' The inner radius is always the outer radius minus one full scaled thickness,
            ' whichever RADIUS_TYPE produced the outer one.
            Dim rOuter As Double = GetOuterRadius(MyI)
            Dim rInner As Double = rOuter - T * MyI.ConvDX
            ' The sector-area formula needs the angle in radians. Example: with ThetaRAD 0.7854,
            ' rOuter 3.3 and rInner 3.0, the area is 0.5 × 0.7854 × (10.89 − 9) ≈ 0.742. With
            ' width 1500, ConvDX 0.001 and gCONC 25, that gives about 27.8.
            Dim area As Double = 0.5 * ThetaRAD * (rOuter ^ 2 - rInner ^ 2)
            Return area * gCONC * width * MyI.ConvDX
        End Function

    End Class
    Partial Public Class SegmentalJoint
        Public Name As String
        Public TAG As String
        'ATTRIBUTES
        Public TYPE As Integer

        ''' <summary>
        ''' Values for TYPE.
        ''' </summary>
        Public Const TYPE_NONE As Integer = 0
        Public Const TYPE_FLAT As Integer = 1
        Public Const TYPE_CONVEX As Integer = 2
        Public Const TYPE_CONVEX_NO_GROOVE As Integer = 3
        Public Const TYPE_CONCAVE_HINGE As Integer = 4
        Public Joint_L As Double

        Public Internal_hr As Double
        Public Internal_t As Double
        Public Internal_slant As Double
        Public Internal_Chamfer As Double
        Public Internal_ChamferT As Double
        Public InternalJointType As Integer = 0

        ''' <summary>
        ''' Values for InternalJointType, whose default of 0 is the flat-out joint.
        ''' </summary>
        Public Const JOINT_TYPE_FLATOUT As Integer = 0
        Public Const JOINT_TYPE_TILTED_WITH_CAMFER As Integer = 1


        Public External_hr As Double
        Public External_t As Double
        Public External_slantOut As Double
        Public External_JointIsInternal As Boolean
        Public External_slantIn As Double
        Public External_hst As Double
        Public External_tOUT As Double

        Public External_HasSmallInsertStart As Boolean
        Public External_hInsert As Double
        Public External_tInsert As Double

        Public External_HasChamfer As Boolean
        Public External_Chamfer As Double
        Public rConvex As Double '- for convex sealant face
        Public nSnaps As Integer = 12 '- steps the convex face is drawn with (at least 1)

        ''' <summary>
        ''' Shared by every SegmentalJoint. Starting at -1 makes the first generated tag SEGJOINT_0.
        ''' ReadXMLlist overwrites it with the saved value.
        ''' </summary>
        Public Shared CounterNextJoint As Integer = -1
        ''' <summary>
        ''' A tag is drawn from the counter only on request. ReadXMLlist builds joints without one,
        ''' so loading consumes no counter numbers.
        ''' </summary>
        Public Sub New(Optional ByVal SetTag As Boolean = False)
            If SetTag Then TAG = GetNextTag()
        End Sub

        ''' <summary>
        ''' The counter is incremented before the tag is built, so each call yields a new number and
        ''' advances the shared state even if the tag is discarded.
        ''' </summary>
        Public Shared Function GetNextTag() As String
            CounterNextJoint += 1
            Return "SEGJOINT_" & CounterNextJoint
        End Function
        ''' <summary>
        ''' MemberwiseClone copies each field shallowly, and the fields shown here are value types
        ''' or strings. The joint created by New is immediately replaced. By default the copy gets a
        ''' fresh tag, while CloneTag True keeps the source's tag so both joints share it.
        ''' </summary>
        Public Function Clone(Optional ByVal CloneTag As Boolean = False) As SegmentalJoint
            Dim J As New SegmentalJoint
            J = Me.MemberwiseClone()
            If CloneTag = False Then J.TAG = GetNextTag()
            Return J
        End Function
        ''' <summary>
        ''' The counter is written before the joints so that reading it back restores the tag
        ''' sequence. Each joint's ID is its position in L, passed as text.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of SegmentalJoint), ByRef ID As String, Optional ByRef GENNAME As String = "SegmentalJointList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("CounterNextJoint", CounterNextJoint)
            Dim cnt As Integer = -1
            For Each j As SegmentalJoint In L

                cnt += 1
                j.WriteToXML(w, cnt, "SegmentalJoint")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Joints are appended to L in document order, without clearing what L already holds. The
        ''' ID attributes are not read.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of SegmentalJoint))

            For Each x As XmlNode In wn
                Select Case x.LocalName
                    Case "CounterNextJoint" : CounterNextJoint = x.InnerText
                    Case "SegmentalJoint"
                        Dim tmp As New SegmentalJoint
                        tmp.ReadXML(x.ChildNodes)
                        L.Add(tmp)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Element names here, such as NAME and Tag, differ in case from the field names, and the
        ''' reader must match these exact spellings. Booleans are written through implicit
        ''' conversion.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "SegmentalJoint")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("NAME", Name)
            w.WriteElementString("TYPE", TYPE)
            w.WriteElementString("Joint_L", Joint_L)
            w.WriteElementString("Tag", TAG)
            w.WriteElementString("Internal_hr", Internal_hr)
            w.WriteElementString("Internal_t", Internal_t)
            w.WriteElementString("Internal_slant", Internal_slant)
            w.WriteElementString("Internal_Chamfer", Internal_Chamfer)
            w.WriteElementString("Internal_ChamferT", Internal_ChamferT)
            w.WriteElementString("InternalJointType", InternalJointType)

            w.WriteElementString("External_hr", External_hr)
            w.WriteElementString("External_t", External_t)
            w.WriteElementString("External_slantOut", External_slantOut)
            w.WriteElementString("External_JointIsInternal", External_JointIsInternal)
            w.WriteElementString("External_slantIn", External_slantIn)
            w.WriteElementString("External_hst", External_hst)
            w.WriteElementString("External_tOUT", External_tOUT)
            w.WriteElementString("External_HasSmallInsertStart", External_HasSmallInsertStart)
            w.WriteElementString("External_hInsert", External_hInsert)
            w.WriteElementString("External_tInsert", External_tInsert)
            w.WriteElementString("External_HasChamfer", External_HasChamfer)
            w.WriteElementString("External_Chamfer", External_Chamfer)
            w.WriteElementString("rConvex", rConvex)

            w.WriteEndElement()
        End Sub
    End Class
End Module
End Namespace
