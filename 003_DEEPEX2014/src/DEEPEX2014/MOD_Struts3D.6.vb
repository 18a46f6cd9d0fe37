' Turns a Strut3DD strut into a versioned text record and reads it back, scales its lengths for a
' unit change, appends new struts or splays to a project list by copying this one, and derives
' plan distances and angles from its end nodes. ToString and FromString must stay exact mirrors.
' Fields on a line are split by DIVS and lines end with vbCrLf. Blocks are added only when the
' version number MyVER reaches a threshold, so both sides must test the same thresholds in the
' same order. The reader moves the shared position i forward as it consumes each field.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Imports System.Drawing
Namespace DEEPEX2014
Partial Module MOD_Struts3D

    Partial Public Class Strut3DD

        'GENERAL ANGLE

        'CURTOM STRUT LENGTH


        ' SPLAY   GENERALTYPE=2

        'SplayStrut-Strut

        Public Shadows Function ToString(ByVal DIVS As String, ByRef MyVER As Double) As String
            Dim myStr As String
            myStr = ""
            Dim i As Integer
            Dim aGENERALTYPE As Boolean
            ' Only type 1 is written as True on this line, so types 2 and 3 come out as False
            ' here. FromString reads this flag as OldGen and turns it into GENERALTYPE = 1 only
            ' for records older than 20.23. Newer records carry the full integer further down.
            If Me.GENERALTYPE = 1 Then aGENERALTYPE = True
            ' Line layout is Name, SP_Index, N1, N2, IsConcrete, OFFset1, OFFset2, UseWaleN1,
            ' UseWaleN2, WL1_Index and WL2_Index. The reader cuts Name at the first DIVS, so a
            ' name that contains the separator would shift every later field.
            myStr = myStr & Name & DIVS & SP_Index & DIVS
            myStr = myStr & N1 & DIVS & N2 & DIVS & IsConcrete & DIVS & OFFset1 & DIVS & OFFset2 & DIVS
            myStr = myStr & UseWaleN1 & DIVS & UseWaleN2 & DIVS & WL1_Index & DIVS & WL2_Index & vbCrLf
            myStr = myStr & GenMultiple & DIVS & Me.S & vbCrLf
            myStr = myStr & UserActive & vbCrLf
            myStr = myStr & aGENERALTYPE & DIVS & AngleZ & DIVS & AngleXY & vbCrLf
            myStr = myStr & UseCustomL & DIVS & Me.Luser & vbCrLf

            ' Every version gate below has a matching gate with the same threshold in FromString;
            ' adding a block on one side without the other misaligns all the fields that follow.
            If MyVER >= 12.13 Then
                myStr = myStr & StrutSectionType & vbCrLf
            End If


            Dim MaxStage As Integer
            ' If IsActive is Nothing, GetUpperBound throws and MaxStage becomes -1. The record
            ' then holds "-1" and no stage lines. FromString turns that into a one-element
            ' IsActive array.
            Try
                MaxStage = IsActive.GetUpperBound(0)
            Catch ex As Exception
                MaxStage = -1
            End Try

            ' The upper bound is written, not the count. For example, three stages are written as
            ' "2" followed by three True/False lines.
            myStr = myStr & MaxStage & vbCrLf
            If MaxStage >= 0 Then
                For i = 0 To MaxStage
                    myStr = myStr & IsActive(i) & vbCrLf
                Next
            End If

            If MyVER >= 12.57 Then
                ' The count comes first so the reader knows how many component blocks to hand to
                ' HYDstrutComponent.FromString. Each component writes its own block.
                myStr = myStr & Me.HYDcomponents.Count & vbCrLf
                If Me.HYDcomponents.Count > 0 Then
                    For i = 0 To Me.HYDcomponents.Count - 1
                        myStr = myStr & Me.HYDcomponents(i).ToString(MyVER, DIVS)
                    Next i
                End If
            Else
                'Do nothing
            End If

            If MyVER >= 17.03 Then
                myStr = myStr & LengthPTS.Count & vbCrLf
                If LengthPTS.Count > 0 Then
                    For i = 0 To LengthPTS.Count - 1
                        myStr = myStr & LengthPTS(i).ToString(MyVER, DIVS)
                    Next
                End If
            End If

            If MyVER >= 17.15 Then
                ' An empty Tag is replaced by a single space so the tag line is never empty. This
                ' changes the object's own Tag as a side effect of serializing.
                If Me.Tag = "" Then Me.Tag = " "
                myStr = myStr & Me.Tag & vbCrLf
            End If

            If MyVER >= 18.16 Then
                ' Empty plate tags are stored as "-1", the same value FromString assigns when
                ' reading records older than 18.16. Like Tag above, this changes the object
                ' itself.
                If Me.AttachedEndPlateTag = "" Then Me.AttachedEndPlateTag = "-1"
                If Me.AttachedStartPlateTag = "" Then Me.AttachedStartPlateTag = "-1"
                myStr = myStr & Me.AttachedStartPlateTag & DIVS & Me.AttachedEndPlateTag & vbCrLf
            End If

            If MyVER >= 20.23 Then
                ' From 20.23 the full type (0, 1, 2 or 3 as set in this file) is written on its
                ' own line, followed by the end connection tag and the OffsetFromEnd flag.
                myStr = myStr & Me.GENERALTYPE & vbCrLf
                myStr = myStr & Me.EndConnectionItemTag & vbCrLf
                myStr = myStr & Me.OffsetFromEnd & vbCrLf
            End If
            Return myStr
        End Function

        ''' <summary>
        ''' Parses one record starting at position i and leaves i just past what it consumed, so the
        ''' caller can go on reading the next record from the same string. Each field follows the
        ''' same pattern: find the next separator from i, take the text before it, convert it, then
        ''' advance i by the field length plus the separator length. The "+ 1" assumes DIVS is a
        ''' single character.
        ''' </summary>
        Public Overloads Sub FromString(ByRef myStr As String, ByRef i As Integer, ByRef DIVS As String, ByRef MyVER As Double)
            Dim j As Integer
            Dim k As Integer
            Dim astr As String
            Dim idiv As Integer

            ' If no separator is found, idiv is -1 and Substring throws. Nothing here catches it,
            ' so a truncated record fails in the caller.
            idiv = myStr.IndexOf(DIVS, i)
            astr = myStr.Substring(i, idiv - i)
            Me.Name = astr
            i = i + astr.Length + 1

            idiv = myStr.IndexOf(DIVS, i)
            astr = myStr.Substring(i, idiv - i)
            Me.SP_Index = CInt(astr)
            i = i + astr.Length + 1

            idiv = myStr.IndexOf(DIVS, i)
            astr = myStr.Substring(i, idiv - i)
            Me.N1 = CInt(astr)
            i = i + astr.Length + 1

            idiv = myStr.IndexOf(DIVS, i)
            astr = myStr.Substring(i, idiv - i)
            Me.N2 = CInt(astr)
            i = i + astr.Length + 1

            idiv = myStr.IndexOf(DIVS, i)
            astr = myStr.Substring(i, idiv - i)
            Me.IsConcrete = CBool(astr)
            i = i + astr.Length + 1

            idiv = myStr.IndexOf(DIVS, i)
            astr = myStr.Substring(i, idiv - i)
            Me.OFFset1 = CDbl(astr)
            i = i + astr.Length + 1

            idiv = myStr.IndexOf(DIVS, i)
            astr = myStr.Substring(i, idiv - i)
            Me.OFFset2 = CDbl(astr)
            i = i + astr.Length + 1

            idiv = myStr.IndexOf(DIVS, i)
            astr = myStr.Substring(i, idiv - i)
            UseWaleN1 = CBool(astr)
            i = i + astr.Length + 1

            idiv = myStr.IndexOf(DIVS, i)
            astr = myStr.Substring(i, idiv - i)
            UseWaleN2 = CBool(astr)
            i = i + astr.Length + 1

            idiv = myStr.IndexOf(DIVS, i)
            astr = myStr.Substring(i, idiv - i)
            WL1_Index = CInt(astr)
            i = i + astr.Length + 1

            ' The last field of a line ends at vbCrLf rather than DIVS, so i is advanced by 2 to
            ' skip both CR and LF.
            idiv = myStr.IndexOf(vbCrLf, i)
            astr = myStr.Substring(i, idiv - i)
            WL2_Index = CInt(astr)
            i = i + astr.Length + 2

            'multiple
            idiv = myStr.IndexOf(DIVS, i)
            astr = myStr.Substring(i, idiv - i)
            Me.GenMultiple = CBool(astr)
            i = i + astr.Length + 1

            idiv = myStr.IndexOf(vbCrLf, i)
            astr = myStr.Substring(i, idiv - i)
            ' Spacing S closes this line; the next line holds the UserActive flag on its own.
            Me.S = CDbl(astr)
            i = i + astr.Length + 2

            idiv = myStr.IndexOf(vbCrLf, i)
            astr = myStr.Substring(i, idiv - i)
            UserActive = CBool(astr)
            i = i + astr.Length + 2

            Dim OldGen As Boolean
            ' Records older than 8.071 have no angle line. For those, the angles stay at 0 and
            ' OldGen is False, which leaves GENERALTYPE at 0 further down.
            If MyVER >= 8.071 Then
                idiv = myStr.IndexOf(DIVS, i)
                astr = myStr.Substring(i, idiv - i)
                OldGen = CBool(astr)
                i = i + astr.Length + 1

                idiv = myStr.IndexOf(DIVS, i)
                astr = myStr.Substring(i, idiv - i)
                AngleZ = CDbl(astr)
                i = i + astr.Length + 1

                idiv = myStr.IndexOf(vbCrLf, i)
                astr = myStr.Substring(i, idiv - i)
                AngleXY = CDbl(astr)
                i = i + astr.Length + 2
            Else
                OldGen = False
                Me.AngleZ = 0
                Me.AngleXY = 0
            End If

            ' Records older than 8.072 lack the custom-length line, so custom length is switched
            ' off and Luser defaults to 1.
            If MyVER >= 8.072 Then

                idiv = myStr.IndexOf(DIVS, i)
                astr = myStr.Substring(i, idiv - i)
                Me.UseCustomL = CBool(astr)
                i = i + astr.Length + 1

                idiv = myStr.IndexOf(vbCrLf, i)
                astr = myStr.Substring(i, idiv - i)
                Me.Luser = CDbl(astr)
                i = i + astr.Length + 2

            Else
                Me.Luser = 1
                Me.UseCustomL = False
            End If

            If MyVER >= 12.13 Then
                astr = GetTextToCharNew(myStr, i, vbCr)
                ' The section type is accepted both as an older True/False word, mapped to 1 or 0
                ' case-insensitively, and as a plain integer.
                If astr.ToUpper() = "TRUE" Then
                    StrutSectionType = 1
                ElseIf astr.ToUpper() = "FALSE" Then
                    StrutSectionType = 0
                Else
                    StrutSectionType = CInt(astr)
                End If
            End If

            idiv = myStr.IndexOf(vbCrLf, i)
            astr = myStr.Substring(i, idiv - i)
            ' j is the upper bound written by ToString. For example, "2" makes a three-element
            ' IsActive and reads three lines. A negative value reads no lines and leaves a single
            ' default False entry.
            j = CInt(astr)
            i = i + astr.Length + 2
            If j >= 0 Then
                ReDim Me.IsActive(j)
                For k = 0 To j
                    idiv = myStr.IndexOf(vbCrLf, i)
                    astr = myStr.Substring(i, idiv - i)
                    Me.IsActive(k) = CBool(astr)
                    i = i + astr.Length + 2
                Next
            Else
                ReDim Me.IsActive(0)    ' Zero based index
            End If


            ' Both lists are cleared before reading, so reloading into an existing strut does not
            ' append to its old entries. Records older than each threshold leave the list empty.
            Me.HYDcomponents.Clear()
            If MyVER >= 12.57 Then
                j = CInt(GetTextToCharNew(myStr, i))
                If j >= 1 Then
                    ' idiv is reused here as a loop counter. Note that
                    ' HYDstrutComponent.FromString takes the position before the string, while
                    ' StrutLengthPoint.FromString below takes the string first.
                    For idiv = 0 To j - 1
                        Dim ahydCOMP As New HYDstrutComponent
                        ahydCOMP.FromString(i, myStr, DIVS, MyVER)
                        Me.HYDcomponents.Add(ahydCOMP)
                    Next
                End If
            Else
                'nothing
            End If

            LengthPTS.Clear()
            If MyVER >= 17.03 Then
                ' The count is converted to an upper bound. For example, "3" gives idiv = 2 and
                ' reads three length points; "0" gives -1 and reads none.
                idiv = CInt(CDbl(GetTextToCharNew(myStr, i, vbCr)) - 1)
                If idiv >= 0 Then
                    For j = 0 To idiv
                        Dim aSTP As New StrutLengthPoint(False)
                        aSTP.FromString(myStr, i, MyVER, DIVS)
                        LengthPTS.Add(aSTP)
                    Next
                End If
            Else
                'nothing
            End If

            If MyVER >= 17.15 Then
                Me.Tag = GetTextToCharNew(myStr, i, vbCr)
            Else
                ' Records without a stored tag get a fresh one from the project's strut counter.
                Me.SetTag(MOD_3D_Project.Project3D.CounterNextStrut3D)
            End If

            If MyVER >= 18.16 Then
                Me.AttachedStartPlateTag = GetTextToCharNew(myStr, i, DIVS)
                Me.AttachedEndPlateTag = GetTextToCharNew(myStr, i, vbCr)
            Else
                Me.AttachedStartPlateTag = "-1"
                Me.AttachedEndPlateTag = "-1"
            End If

            ' The type is reset first so that an old record without the angle flag ends up as 0.
            ' From 20.23 on, the stored integer wins; before that, only types 0 and 1 can result.
            Me.GENERALTYPE = 0
            If MyVER >= 20.23 Then
                Me.GENERALTYPE = CInt(GetTextToCharNew(myStr, i, vbCr))
                Me.EndConnectionItemTag = GetTextToCharNew(myStr, i, vbCr)
                ' OffsetFromEnd is stored as a boolean word, so it is parsed with CBool.
                Me.OffsetFromEnd = CBool(GetTextToCharNew(myStr, i, vbCr))
            Else
                If OldGen = True Then
                    Me.GENERALTYPE = 1
                End If
            End If

        End Sub

        ''' <summary>
        ''' Only lengths are scaled: spacing, offsets, custom length, hydraulic component lengths and ranges, stage
        ''' properties and nodes. Angles are not converted.
        ''' </summary>
        Public Shadows Sub Modify_Units(ByRef U As UnitConversion, ByRef DoRound As Boolean, ByRef ConvertTemp As Boolean, ByRef ConvertToC As Boolean)
            ' Every length is multiplied by U.L. For example, S = 10 with U.L = 0.3048 becomes
            ' 3.048. Calling this twice converts twice, so it must run once per unit change.
            Me.S *= U.L
            Me.OFFset1 *= U.L
            Me.OFFset2 *= U.L
            Me.Luser *= U.L
            ' Rounding to U.rL decimals covers only these four strut fields; the hydraulic
            ' component values below are scaled but not rounded.
            If DoRound = True Then
                Me.Luser = Math.Round(Me.Luser, U.rL)
                Me.S = Math.Round(Me.S, U.rL)
                Me.OFFset1 = Math.Round(Me.OFFset1, U.rL)
                Me.OFFset2 = Math.Round(Me.OFFset2, U.rL)
            End If


            Dim i As Integer
            If Me.HYDcomponents.Count > 0 Then
                For i = 0 To Me.HYDcomponents.Count - 1
                    Me.HYDcomponents(i).Length *= U.L
                    Me.HYDcomponents(i).LengthOut *= U.L
                    Me.HYDcomponents(i).rangeMax *= U.L
                    Me.HYDcomponents(i).rangeMin *= U.L
                Next i
            End If
            ' Stage properties convert themselves and receive the temperature options as well.
            For Each SS As MOD_Supports.SupportStageProperties In Me.StageProperties
                SS.ModifyUnits(U, DoRound, ConvertTemp, ConvertToC)
            Next

            'Conversion unit
            For Each p As MOD_NodeClass.NODE In Me.PT
                ' Entries in PT may be Nothing and are skipped; each existing node is scaled by
                ' U.L alone.
                If Not p Is Nothing Then
                    p.ModifyUnits(U.L, False)
                End If
            Next


        End Sub


        ''' <summary>
        ''' Appends a new strut to S that starts as a copy of this one, then makes it active from
        ''' stage iST through nST. The new name uses its 1-based list position: a list of 4 yields
        ''' "Strut 5".
        ''' </summary>
        Public Sub Add_NewStrut3D(ByRef S As List(Of DEEPEX2014.MOD_Struts3D.Strut3DD),
                                  ByRef iST As Integer, ByVal nST As Integer,
                                  ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim ind As Integer = -1
            S.Add(New DEEPEX2014.MOD_Struts3D.Strut3DD(True, P3))
            ind = S.Count - 1
            Me.CopyTo(S(ind), False)
            ' ReDim without Preserve discards the copied flags. Stages before iST stay False, and
            ' if iST > nST every stage stays False.
            ReDim S(ind).IsActive(nST)
            Dim j As Integer
            For j = iST To nST
                S(ind).IsActive(j) = True
            Next
            S(ind).Name = "Strut " & ind + 1
            ' Wale tags are derived only after CopyTo, so they reflect the wale indexes copied
            ' from this strut. The project then checks this single strut's tags.
            P3.SetStrut3DWaleTagsFromIndexes(S(ind))
            P3.CheckStrutTagsForDifferentWalerIndex(S(ind))

        End Sub
        ''' <summary>
        ''' Same steps as Add_NewStrut3D, but the copy becomes a type 2 splay whose far end is tied
        ''' to TagToConnect1. Afterwards the project checks the tags of all struts rather than just
        ''' this one.
        ''' </summary>
        Public Sub Add_NewStrutSplay3D(ByRef S As List(Of DEEPEX2014.MOD_Struts3D.Strut3DD),
                                  ByRef iST As Integer, ByVal nST As Integer,
                                  ByRef TagToConnect1 As String,
                                  ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim ind As Integer = -1
            S.Add(New DEEPEX2014.MOD_Struts3D.Strut3DD(True, P3))
            ind = S.Count - 1
            Me.CopyTo(S(ind), False)
            ReDim S(ind).IsActive(nST)
            Dim j As Integer
            For j = iST To nST
                S(ind).IsActive(j) = True
            Next
            S(ind).Name = "Splay " & ind + 1
            S(ind).GENERALTYPE = 2
            S(ind).EndConnectionItemTag = TagToConnect1
            P3.SetStrut3DWaleTagsFromIndexes(S(ind))
            P3.CheckStrutsTagsForDifferentWalerIndex()
        End Sub

#Region "SPLAY BTW 2 STRUTS"
        ''' <summary>
        ''' Builds a type 3 splay whose two ends connect to other items through TagToConnect0 and
        ''' TagToConnect1. Both wale tags are cleared, and no project tag calls are made here.
        ''' </summary>
        Public Sub Add_NewStrutSplay3DStrutToStrut(ByRef S As List(Of DEEPEX2014.MOD_Struts3D.Strut3DD),
                                  ByRef iST As Integer, ByVal nST As Integer,
                                  ByRef TagToConnect1 As String,
                                  ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                   ByRef TagToConnect0 As String)
            Dim ind As Integer = -1
            S.Add(New DEEPEX2014.MOD_Struts3D.Strut3DD(True, P3))
            ind = S.Count - 1
            Me.CopyTo(S(ind), False)
            ReDim S(ind).IsActive(nST)
            Dim j As Integer
            For j = iST To nST
                S(ind).IsActive(j) = True
            Next
            S(ind).Name = "Splay " & ind + 1
            S(ind).GENERALTYPE = 3
            S(ind).EndConnectionItemTag = TagToConnect1
            S(ind).StartConnectionItemTag = TagToConnect0
            S(ind).WL1_TAG = ""
            S(ind).WL2_TAG = ""
        End Sub
#End Region

        ''' <summary>
        ''' Returns the plan distance along wale W, measured from its start node, to this strut's
        ''' start end (OptStartPT) or its other end. The offset is measured from whichever wale node
        ''' the strut end uses: if that node is the wale's start node, the distance is the offset
        ''' itself; otherwise it is the wale length ds minus the offset. If the matching UseWaleN
        ''' flag is False, the result is 0.
        ''' </summary>
        Public Function DistanceFromStartWaleNode(ByRef W As WaleSegment, ByVal OptStartPT As Boolean,
                                                   ByRef NN As List(Of DEEPEX2014.NODE),
                                                   ByRef NV As List(Of DEEPEX2014.NODE_VAR),
                                                   ByRef WP As List(Of WallPerimeter),
                                                   ByRef WLS As List(Of WaleSegment),
                                                   ByRef OptConsiderWalerExtensions As Boolean) As Double
            Dim d As Double
            Dim ds As Double = W.ReturnLength(NN, NV, WP, WLS, OptConsiderWalerExtensions)
            Dim ind As Integer
            If OptConsiderWalerExtensions = False Then
                If OptStartPT Then
                    If Me.UseWaleN1 Then
                        ind = W.GetStartNodeIndex(WP(W.WP_Index).SEGS(W.WS_Index))
                        If Me.N1 = ind Then
                            d = Me.OFFset1
                        Else
                            ' For example, ds = 12 and OFFset1 = 3 with N1 on the wale's other
                            ' node gives 9.
                            d = ds - Me.OFFset1
                        End If
                    End If
                Else
                    If Me.UseWaleN2 Then
                        ind = W.GetStartNodeIndex(WP(W.WP_Index).SEGS(W.WS_Index))
                        If Me.N2 = ind Then
                            d = Me.OFFset2
                        Else
                            d = ds - Me.OFFset2
                        End If
                    End If
                End If
            Else
                If OptStartPT Then
                    If Me.UseWaleN1 Then
                        ind = W.GetStartNodeIndex(WP(W.WP_Index).SEGS(W.WS_Index))
                        ' The two node pairs come from GetStartEndNodes with False and with True.
                        ' When their start nodes differ in plan, the gap between them is added to
                        ' the offset. For example, a 2 gap with OFFset1 = 3 gives 5.
                        Dim NodeS As List(Of NODE) = W.GetStartEndNodes(NN, NV, WP, WLS, False)
                        Dim NodeA As List(Of NODE) = W.GetStartEndNodes(NN, NV, WP, WLS, True)
                        If Me.N1 = ind Then
                            d = Me.OFFset1
                            If NodesMatchPlan(NodeS(0), NodeA(0), True) = False Then
                                d = Node_DistancePlan(NodeA(0), NodeS(0)) + d
                            End If
                        Else
                            d = ds - Me.OFFset1
                            If NodesMatchPlan(NodeS(1), NodeA(1), True) = False Then
                                ' When the end nodes differ, the distance is recomputed from
                                ' NodeA(0) to NodeS(1) minus the offset, instead of using ds.
                                d = Node_DistancePlan(NodeA(0), NodeS(1)) - Me.OFFset1
                            End If
                        End If
                    End If
                Else
                    If Me.UseWaleN2 Then
                        ind = W.GetStartNodeIndex(WP(W.WP_Index).SEGS(W.WS_Index))
                        Dim NodeS As List(Of NODE) = W.GetStartEndNodes(NN, NV, WP, WLS, False)
                        Dim NodeA As List(Of NODE) = W.GetStartEndNodes(NN, NV, WP, WLS, True)
                        If Me.N2 = ind Then
                            ' Unlike the start-end branch, this branch always measures from
                            ' NodeA(0), whether or not the nodes match.
                            d = Node_DistancePlan(NodeA(0), NodeS(0)) + Me.OFFset2
                        Else
                            d = Node_DistancePlan(NodeA(0), NodeS(1)) - Me.OFFset2
                        End If
                    End If
                End If
            End If
            Return d
        End Function


        ''' <summary>
        ''' Gives the plan angle between the strut's two end nodes, as returned by FindAnglefromX.
        ''' OptRefStart swaps the argument order so the angle is taken from the other end. Any
        ''' exception is swallowed, and the result is then 0.
        ''' </summary>
        Public Overloads Function MyAngle(ByRef NN As List(Of NODE),
                                          ByRef WLS As List(Of WaleSegment),
                                          ByRef OptRefStart As Boolean,
                                          ByRef WP As List(Of WallPerimeter),
                                          ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
            Dim p1 As NODE
            Dim p2 As NODE
            Dim d As Double
            Dim A As Double
            Dim dz As Double
            Try
                ' Only p1 and p2 are used afterwards; d and dz are filled but ignored here.
                SetStartAndEndNodes(p1, p2, NN, d, dz, WP, WLS, False, P3, False, False)

                If OptRefStart Then
                    A = FindAnglefromX(p2.X, p2.Y, p1.X, p1.Y)
                Else
                    A = FindAnglefromX(p1.X, p1.Y, p2.X, p2.Y)
                End If
            Catch ex As Exception
                'Nothing
            End Try

            Return A
        End Function

        ''' <summary>
        ''' Gives the strut's slope out of plan as Math.Asin of the height difference over the 3D
        ''' length, so the result is in radians. For example, a rise of 1 over a length of 2 gives
        ''' asin(0.5) ≈ 0.5236. OptRefStart flips the sign.
        ''' </summary>
        Public Overloads Function MyAngleZ(ByRef NN As List(Of NODE),
                                           ByRef WLS As List(Of WaleSegment),
                                           ByRef OptRefStart As Boolean,
                                           ByRef WP As List(Of WallPerimeter),
                                           ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
            Dim p1 As NODE
            Dim p2 As NODE
            Dim A As Double
            Dim d As Double
            Dim dz As Double
            Dim L As Double
            Try
                SetStartAndEndNodes(p1, p2, NN, d, dz, WP, WLS, False, P3, False, False)
                L = Node_Distance(p1, p2)
                ' A zero or negative length would make the division invalid, so the method returns
                ' 0 for it instead.
                If L <= 0 Then Return 0
                If OptRefStart Then
                    A = Math.Asin((p1.Z - p2.Z) / L)
                Else
                    A = Math.Asin((p2.Z - p1.Z) / L)
                End If
            Catch ex As Exception
                'Nothing
            End Try

            Return A
        End Function

        ''' <summary>
        ''' Works like the other MyAngle, but also copies the X and Y of the reference end (p1 when
        ''' OptRefStart, else p2) into NNapply. NNapply's Z is left untouched, and it is not updated
        ''' at all if an exception occurs.
        ''' </summary>
        Public Overloads Function MyAngle(ByRef NN As List(Of NODE),
                                          ByRef WLS As List(Of WaleSegment),
                                          ByRef OptRefStart As Boolean,
                                          ByRef NNapply As NODE,
                                            ByRef WP As List(Of WallPerimeter),
                                            ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
            Dim p1 As NODE
            Dim p2 As NODE
            Dim d As Double
            Dim A As Double
            Dim dz As Double
            Try
                SetStartAndEndNodes(p1, p2, NN, d, dz, WP, WLS, False, P3, False, False)

                If OptRefStart Then
                    A = FindAnglefromX(p2.X, p2.Y, p1.X, p1.Y)
                    NNapply.X = p1.X
                    NNapply.Y = p1.Y
                Else
                    A = FindAnglefromX(p1.X, p1.Y, p2.X, p2.Y)
                    NNapply.X = p2.X
                    NNapply.Y = p2.Y
                End If
            Catch ex As Exception
                'Nothing
            End Try

            Return A
        End Function

    End Class


End Module
End Namespace
