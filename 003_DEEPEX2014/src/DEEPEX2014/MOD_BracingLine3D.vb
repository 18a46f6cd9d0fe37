' Models a bracing or wale line as a profile of points (PT, with X as distance along the line and
' Z as elevation), its plan position (PTdraw, PTref) and a list of loading patterns that tie
' length intervals to a support in a DesignSection array. SetFromTwoNodes builds the profile from
' two plan nodes and derives PTdraw by shifting and rotating the profile onto the NN1→NN2
' direction. GetXAtL, GetElevationAtL and FindRealNodeCoordinates turn a distance along the line
' into profile or plan coordinates. IntegrateLoad and the tieback lookups go through the loading
' patterns, where the first pattern whose interval contains x is the one used. Lines and patterns
' persist either as delimited text, where ToString and FromString must keep the same field order,
' or as XML.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_BracingLine3D

    Public Class BracingLine3D

        Public Name As String
        Public Tag As String
        ''' <summary>
        ''' SetFromTwoNodes fills this with two points: X is 0 and then the plan length, Y is 0 and
        ''' Z is the given elevation. All length lookups below measure along these points.
        ''' </summary>
        Public PT As New List(Of NODE) ' Definition points in 2D

        ''' <summary>
        ''' Each pattern covers [L1,L2] along the line and names a DSindex/SPindex pair. Lookups by
        ''' x stop at the first pattern that contains x, so when patterns overlap the one earlier in
        ''' the list wins.
        ''' </summary>
        Public Property LoadingPatterns As New List(Of WaleLoadingPatternClass)
        ''' <summary>
        ''' Defaults to 1. In this class it is only copied and serialized.
        ''' </summary>
        Public POS As Integer = 1
        ''' <summary>
        ''' Plan coordinates of each PT point, translated to the start node and rotated. The angle
        ''' used by FindRealNodeCoordinates and AngleFromX comes from the first and last entries.
        ''' </summary>
        Public PTdraw As New List(Of NODE)
        ''' <summary>
        ''' Set to NN1 by SetFromTwoNodes and SetPTdrawCoordinatesFromPoints. Relative positions in
        ''' FindRealNodeCoordinates are translated onto it.
        ''' </summary>
        Public PTref As New NODE 'the reference point used to set the real Node Coordinates

        Sub New()
            'empty sub - do nothing here
        End Sub


        ''' <summary>
        ''' A Nothing target is created and handed back through ByRef. Each loading pattern is
        ''' copied into a new object. B2's old PT and PTdraw lists are cleared before being
        ''' replaced, so any other holder of those old lists also sees them emptied.
        ''' </summary>
        Sub CopyTo(ByRef B2 As BracingLine3D, Optional DoNotCopyNameAndTag As Boolean = False)
            If B2 Is Nothing Then B2 = New BracingLine3D
            If DoNotCopyNameAndTag = False Then
                B2.Name = Name
                B2.Tag = Tag
            End If
            B2.PT.Clear()
            B2.PT = NODE.CloneList(PT)
            B2.POS = POS
            B2.PTdraw.Clear()
            B2.PTdraw = NODE.CloneList(PTdraw)
            B2.LoadingPatterns.Clear()

            Dim nLoad As Integer
            For nLoad = 0 To LoadingPatterns.Count - 1
                Dim LP As New WaleLoadingPatternClass
                LoadingPatterns(nLoad).CopyTo(LP)
                B2.LoadingPatterns.Add(LP)
            Next
            Copy_Node3D(PTref, B2.PTref)
        End Sub
        ''' <summary>
        ''' set the standard Item tag code
        ''' </summary>
        ''' <param name="nextItemN"></param>
        ''' <param name="DoNotIncrease"></param>
        ''' <remarks></remarks>
        Sub SetTag(ByRef nextItemN As Integer, Optional DoNotIncrease As Boolean = False)
            ' With nextItemN = 7 this gives "BraceLine3_7" and leaves the counter at 8, unless
            ' DoNotIncrease is set.
            Tag = "BraceLine3_" & nextItemN
            If DoNotIncrease = False Then nextItemN = nextItemN + 1
        End Sub
        ''' <summary>
        ''' L5 is the plan distance only, so Z is ignored. For NN1 (0,0) and NN2 (3,4), L5 = 5 and
        ''' PT becomes (0,0,ELEV),(5,0,ELEV), which makes the profile flat at ELEV.
        ''' </summary>
        Sub SetFromTwoNodes(ByRef NN1 As NODE, ByRef NN2 As NODE, ByRef ELEV As Double)

            Dim L5 As Double = Math.Sqrt((NN1.X - NN2.X) ^ 2 + (NN1.Y - NN2.Y) ^ 2)
            PT.Clear()
            Dim N5 As New NODE, N51 As New NODE
            N5.X = 0 : N5.Y = 0 : N5.Z = ELEV
            N51.X = L5 : N51.Y = 0 : N51.Z = ELEV
            PT.Add(N5)
            PT.Add(N51)
            ' PTdraw must be rebuilt after PT, because it is derived point by point from the new
            ' profile.
            SetPTdrawCoordinatesFromPoints(NN1, NN2)
            Copy_Node3D(NN1, PTref)
        End Sub
        Sub SetWaleLoadingPatternFromOne(ByRef DSindex As Integer, ByRef SPindex As Integer, ByRef NN1 As NODE, ByRef NN2 As NODE,
                                         Optional ApplyToFullLength As Boolean = False)
            ' Patterns are cleared before the SPindex check, so a negative SPindex leaves the line
            ' with no loading at all.
            LoadingPatterns.Clear()
            If SPindex < 0 Then Exit Sub
            Dim L5 As Double = Math.Sqrt((NN1.X - NN2.X) ^ 2 + (NN1.Y - NN2.Y) ^ 2)
            Dim L1 As New WaleLoadingPatternClass
            ' One pattern spans the whole plan length, from 0 to L5.
            L1.L1 = 0 : L1.L2 = L5
            L1.DSindex = DSindex : L1.SPindex = SPindex
            L1.ApplyToFullLength = ApplyToFullLength
            LoadingPatterns.Add(L1)
        End Sub

        ''' <summary>
        ''' returns the elevation of a point along the Walew line at L. L needs not to be the Real Distance. The Relative Distance is used, and stars from 0 
        ''' </summary>
        ''' <param name="L"></param>
        ''' <param name="IsRelativePos">true ONLY use for IsRelativePos = False</param>
        ''' <param name="ValFound">the out value is ONLY for IsRelativePos = False</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function GetElevationAtL(ByRef L As Double, Optional IsRelativePos As Boolean = False, Optional ByRef ValFound As Boolean = False) As Double
            Dim ELEV As Double = -1.0
            Dim I, npt As Integer
            ' PT must hold at least one point, since PT(0) is read unconditionally.
            npt = PT.Count - 1
            Dim D(npt) As Double, Z(npt) As Double

            Dim S5 As Double = 0
            ' With an absolute position, L is in the same frame as the PT X values, so PT(0).X is
            ' subtracted to measure from the first point.
            If IsRelativePos = False Then S5 = PT(0).X
            Z(0) = PT(0).Z


            For I = 1 To npt
                ' D is the cumulative length in the X–Z plane, not X alone. For PT
                ' (0,0,10),(3,0,14), D = 0,5, so L = 5 reaches the second point. The rounding to 7
                ' decimals is done here but not in GetXAtL.
                D(I) = D(I - 1) + AddLength(PT(I - 1), PT(I))
                D(I) = Math.Round(D(I), 7)
                Z(I) = PT(I).Z
            Next
            ' The lookup result is passed back through ValFound. ELEV keeps whatever
            ' Find_Path_surfaceY_at_x leaves in it, having started at -1.
            ValFound = Find_Path_surfaceY_at_x(D, Z, L - S5, ELEV, 0)
            Return ELEV
        End Function
        ''' <summary>
        ''' Uses the same cumulative X–Z length as GetElevationAtL but pairs it with the X values. L
        ''' is always taken as measured from the first point, with no offset.
        ''' </summary>
        Function GetXAtL(ByRef L As Double) As Double
            Dim XX As Double = -1.0
            Dim I As Integer, npt As Integer
            npt = PT.Count - 1
            Dim D(npt) As Double, X(npt) As Double

            X(0) = PT(0).X

            For I = 1 To npt
                D(I) = D(I - 1) + AddLength(PT(I - 1), PT(I))
                X(I) = PT(I).X
            Next
            Find_Path_surfaceY_at_x(D, X, L, XX, 0)
            Return XX
        End Function
        Function AddLength(ByRef P1 As NODE, ByRef P2 As NODE) As Double
            ' Y is left out because profile points carry Y = 0, so a sloped segment counts its
            ' true length along the slope.
            Return Math.Sqrt((P1.X - P2.X) ^ 2 + (P1.Z - P2.Z) ^ 2)
        End Function
        ''' <summary>
        ''' Each profile point is cloned, shifted so the profile origin sits at NN1, then rotated
        ''' about NN1 by the angle of NN1→NN2 from X. Z is carried over unchanged. PT itself is not
        ''' modified.
        ''' </summary>
        Sub SetPTdrawCoordinatesFromPoints(ByRef NN1 As NODE, ByRef NN2 As NODE)
            Dim Alpha As Double
            PTdraw.Clear()
            Alpha = FindAnglefromX(NN1, NN2)
            Dim I As Integer

            For I = 0 To PT.Count - 1
                Dim NN As NODE = PT(I).Clone
                NN.X += NN1.X : NN.Y += NN1.Y
                Rotate_Coordinates(NN.X, NN.Y, NN1.X, NN1.Y, Alpha)
                PTdraw.Add(NN)
            Next
            Copy_Node3D(NN1, PTref)
        End Sub
        ''' <summary>
        ''' Y starts at 0, and X and Z come from the profile at relative distance L. The point is
        ''' then placed in plan exactly as SetPTdrawCoordinatesFromPoints places PT points.
        ''' </summary>
        Function FindRealNodeCoordinates(ByRef L As Double, ByRef NN1 As NODE, ByRef NN2 As NODE) As NODE
            Dim Alpha As Double
            Dim NN As New NODE
            Alpha = FindAnglefromX(NN1, NN2)
            NN.X = GetXAtL(L)
            NN.Z = GetElevationAtL(L, True)
            NN.X += NN1.X : NN.Y += NN1.Y
            Rotate_Coordinates(NN.X, NN.Y, NN1.X, NN1.Y, Alpha)
            Return NN
        End Function
        Function FindRealNodeCoordinates(ByRef L As Double, Optional IsRelative As Boolean = True) As NODE
            Dim NN As New NODE
            ' Needs a non-empty PTdraw. The direction is taken from the first drawing point to the
            ' last.
            Dim Alpha As Double = FindAnglefromX(PTdraw(0), PTdraw(PTdraw.Count - 1))
            ' With IsRelative False, L is used directly as the profile X and the origin is
            ' PTdraw(0). Otherwise X is looked up by length and the origin is PTref.
            If IsRelative = False Then
                NN.X = L
            Else
                NN.X = GetXAtL(L)
            End If
            NN.Z = GetElevationAtL(L, IsRelative)
            'find the coordinates of a point along the line at the beggining
            Rotate_Coordinates(NN.X, NN.Y, 0.0, 0.0, Alpha)
            If NN.Z < 0 Then NN.Z = NN.Z

            If IsRelative = False Then
                NN.X += PTdraw(0).X : NN.Y += PTdraw(0).Y
            Else
                NN.X += PTref.X : NN.Y += PTref.Y
            End If
            Return NN
        End Function


        ''' <summary>
        ''' The text layout is Name, Tag, POS, the PT list, the PTdraw list, the last pattern index
        ''' and then each pattern. FromString reads the same order. PTref is not part of this text
        ''' form.
        ''' </summary>
        Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            Dim S As String = Name & vbCrLf
            S += Tag & vbCrLf
            S += POS & vbCrLf
            S += NodeListToString(PT, DIVS)
            S += NodeListToString(PTdraw, DIVS)

            Dim I, N As Integer
            N = LoadingPatterns.Count - 1
            ' The last index is stored rather than the count, so an empty list writes -1.
            S += N & vbCrLf
            If N >= 0 Then
                For I = 0 To N
                    S += LoadingPatterns(I).ToString(DIVS, MyVER)
                Next
            End If
            Return S
        End Function
        ''' <summary>
        ''' n is passed ByRef to every read in turn, so the field order here must match ToString
        ''' exactly. MyVER is forwarded so each pattern reads its version-dependent layout.
        ''' </summary>
        Sub FromString(ByRef e As String, ByRef MyVER As Double, ByRef DIVS As String, ByRef n As Integer)
            Name = GetTextToCharNew(e, n, vbCrLf)
            Tag = GetTextToCharNew(e, n, vbCrLf)
            POS = GetTextToCharNew(e, n, vbCrLf)
            NodeListFromString(e, n, PT, DIVS)
            NodeListFromString(e, n, PTdraw, DIVS)

            Dim I, NLP As Integer
            NLP = GetTextToCharNew(e, n, vbCrLf)
            LoadingPatterns.Clear()

            If NLP >= 0 Then
                For I = 0 To NLP
                    Dim LP As New WaleLoadingPatternClass
                    LP.FromString(e, n, MyVER, DIVS)
                    LoadingPatterns.Add(LP)
                Next
            End If

        End Sub
        ''' <summary>
        ''' The header is the last index, so three nodes give "2", followed by one "X DIVS Y DIVS Z"
        ''' line per node.
        ''' </summary>
        Function NodeListToString(ByRef P As List(Of NODE), ByRef DIVS As String) As String
            Dim i, N As Integer
            N = P.Count - 1

            Dim S As String = N & vbCrLf
            If N >= 0 Then
                For i = 0 To N
                    S += P(i).X & DIVS & P(i).Y & DIVS & P(i).Z & vbCrLf
                Next
            End If
            Return S
        End Function
        Sub NodeListFromString(ByRef e As String, ByRef n As Integer, ByRef P As List(Of NODE), ByRef DIVS As String)
            Dim i, NP As Integer
            ' A header of -1 leaves P empty, and a header of N reads N+1 nodes.
            NP = GetTextToCharNew(e, n, vbCrLf)
            P.Clear()
            If NP >= 0 Then
                For i = 0 To NP
                    Dim NN As New NODE
                    NN.X = GetTextToCharNew(e, n, DIVS)
                    NN.Y = GetTextToCharNew(e, n, DIVS)
                    NN.Z = GetTextToCharNew(e, n, vbCrLf)
                    P.Add(NN)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Sums each pattern's share of load over startL..endL. With no patterns the result is 0.
        ''' </summary>
        Function IntegrateLoad(ByRef DS() As DesignSection, ByRef MyN As Integer, startL As Double, endL As Double) As Double
            Dim LL As Double
            If LoadingPatterns.Count > 0 Then
                For I = 0 To LoadingPatterns.Count - 1
                    LL += LoadingPatterns(I).IntegrateLoad(DS, MyN, startL, endL)
                Next
            End If
            Return LL
        End Function
        Function AngleFromX(Optional ByVal BaseAngle As Double = 0) As Double
            Dim alpha As Double = BaseAngle
            ' With fewer than two drawing points, BaseAngle is returned unchanged.
            If PTdraw.Count > 1 Then alpha = FindAnglefromX(PTdraw(0), PTdraw(PTdraw.Count - 1))
            Return alpha
        End Function
        ''' <summary>
        ''' split the bracing Line in Two: BE CAREFUL THAT FOR THE SECOND ONLY THE LOADING IS GIVEN. YOU MUST REDEFINE ALL
        ''' </summary>
        ''' <param name="Ls"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function SplitBracingLine(ByRef Ls As Double) As List(Of BracingLine3D)
            ' Ls is a profile X value. BL2 keeps the points with X <= Ls, while BL starts with a
            ' new point at X 0 and holds the later points shifted by -Ls. For PT X 0,4,10 and Ls
            ' 6, BL2 gets 0,4,6 and BL gets 0,4. The list is returned as [BL2, BL], and neither
            ' copy gets Name, Tag, PTdraw or PTref.
            Dim L As New List(Of BracingLine3D)
            Dim BL As New BracingLine3D, N As New NODE
            N.Z = GetElevationAtL(Ls, True)
            BL.PT.Add(N)

            For I = 0 To PT.Count - 1
                If PT(I).X > Ls Then
                    N = New NODE
                    Copy_Node3D(PT(I), N)
                    N.X += -Ls
                    BL.PT.Add(N)
                End If
            Next

            ' Full-length patterns are copied as they are. Others are kept only if they extend
            ' past Ls, and they are shifted by -Ls with L1 clamped at 0. For example, 2..9 with Ls
            ' 6 becomes 0..3.
            For I = 0 To LoadingPatterns.Count - 1
                If LoadingPatterns(I).ApplyToFullLength = True Then
                    Dim LP As New WaleLoadingPatternClass
                    LoadingPatterns(I).CopyTo(LP)
                    BL.LoadingPatterns.Add(LP)
                Else
                    If LoadingPatterns(I).L2 > Ls Then
                        Dim LP As New WaleLoadingPatternClass
                        LoadingPatterns(I).CopyTo(LP)
                        LP.L2 += -Ls : LP.L1 += -Ls
                        LP.L1 = Math.Max(LP.L1, 0.0)
                        BL.LoadingPatterns.Add(LP)
                    End If
                End If
            Next

            Dim BL2 As New BracingLine3D

            For I = 0 To PT.Count - 1
                If PT(I).X <= Ls Then
                    N = New NODE
                    Copy_Node3D(PT(I), N)
                    BL2.PT.Add(N)
                End If
            Next
            If BL2.PT.Count > 0 Then
                ' The end point is added only when the last kept X is below Ls, so a split exactly
                ' on a point does not duplicate it. If no point lies at or before Ls, BL2 stays
                ' empty.
                If BL2.PT(BL2.PT.Count - 1).X < Ls Then
                    N = New NODE
                    N.Z = GetElevationAtL(Ls, True)
                    N.X = Ls
                    BL2.PT.Add(N)
                End If
            End If

            For I = 0 To LoadingPatterns.Count - 1
                If LoadingPatterns(I).ApplyToFullLength = True Then
                    Dim LP As New WaleLoadingPatternClass
                    LoadingPatterns(I).CopyTo(LP)
                    BL2.LoadingPatterns.Add(LP)
                Else
                    ' Patterns starting before Ls are kept with L2 cut at Ls, so 2..9 becomes
                    ' 2..6. A pattern that crosses Ls therefore appears on both sides.
                    If LoadingPatterns(I).L1 < Ls Then
                        Dim LP As New WaleLoadingPatternClass
                        LoadingPatterns(I).CopyTo(LP)
                        LP.L2 = Math.Min(LP.L2, Ls)
                        BL2.LoadingPatterns.Add(LP)
                    End If
                End If
            Next
            L.Add(BL2)
            L.Add(BL)
            Return L

        End Function
        ''' <summary>
        ''' match the tieback support to a specific Location X. the X is both the PrestressLocation for a tieback. The returned values Lfix,Lfree,TBindex and Angle refers to a tieback at Ls
        ''' </summary>
        ''' <param name="x"></param>
        ''' <param name="DS"></param>
        ''' <param name="Lfix"></param>
        ''' <param name="Lfree"></param>
        ''' <param name="TBindex"></param>
        ''' <param name="AngZ"></param>
        ''' <remarks></remarks>
        Sub MatchTiebackSupportToDSatX(ByRef x As Double, ByRef DS() As DesignSection, ByRef Lfix As Double, ByRef Lfree As Double, ByRef TBindex As Integer, ByRef AngZ As Double, Optional ByRef Prestress As Double = 0.0, Optional ByRef IsPrestress As Boolean = False)
            ' The outputs are left untouched unless the first pattern containing x points to a
            ' Tiebacks support.
            Dim SPtype As Integer = FindSupportTypeAtX(x, DS)
            If SPtype <> Support_Types.Tiebacks Then
                Exit Sub
            End If
            Dim DSindex As Integer = -1
            Dim SPindex As Integer = -1
            DSindex = FindDSindexAtX(x, DS, SPindex)
            If DSindex >= 0 And SPindex >= 0 Then
                'If DS is Within x
                Lfree = DS(DSindex).Supports(SPindex).Lfree
                Lfix = DS(DSindex).Supports(SPindex).Lfix
                TBindex = DS(DSindex).Supports(SPindex).Index
                AngZ = DS(DSindex).Supports(SPindex).Angle
                'bring the angle in the range 0<ang<90
                Dim TBc As Double = Math.Abs(Math.Cos(AngZ * Math.PI / 180))
                ' For 120°, |cos| = 0.5, which gives 60°, and 300° also gives 60°.
                AngZ = Math.Round(Math.Acos(TBc) * 180 / Math.PI, 2)

                With DS(DSindex).Supports(SPindex)
                    ' Takes the prestress of the first stage that is both active and prestressed.
                    ' IsPrestress is never reset to False here, so the caller's starting value
                    ' survives when no such stage exists.
                    For I = 0 To .IsActive.GetUpperBound(0)
                        If .IsActive(I) = True Then
                            If .IsPrestressed(I) Then
                                IsPrestress = True
                                Prestress = .Prestress(I)
                                Exit For
                            End If
                        End If

                    Next

                End With


            End If
        End Sub
        ''' <summary>
        ''' Returns the support spacing S, or -1 when x lies in no pattern or the support there is
        ''' not a tieback.
        ''' </summary>
        Function MatchTiebackSupportSpacingToDSatX(ByRef x As Double, ByRef DS() As DesignSection) As Double

            Dim SPs As Double = -1
            Dim SPtype As Integer = FindSupportTypeAtX(x, DS)
            If SPtype <> Support_Types.Tiebacks Then
                Return SPs
            End If
            Dim DSindex As Integer = -1
            Dim SPindex As Integer = -1
            DSindex = FindDSindexAtX(x, DS, SPindex)
            If DSindex >= 0 And SPindex >= 0 Then
                'find the Arm given the tieback spacing from DS coordinates
                SPs = DS(DSindex).Supports(SPindex).S
            End If
            Return SPs
        End Function

        Function FindSupportTypeAtX(ByRef x As Double, ByRef DS() As DesignSection) As Integer
            Dim SPtype As Integer = -1
            ' DSindex and SPindex are used directly as indices into DS and its Supports. The
            ' result is -1 when no interval contains x.
            For I = 0 To LoadingPatterns.Count - 1
                If LoadingPatterns(I).xIsWithin(x) Then
                    SPtype = DS(LoadingPatterns(I).DSindex).Supports(LoadingPatterns(I).SPindex).Type
                    Exit For
                End If
            Next
            Return SPtype
        End Function
        Function FindDSindexAtX(ByRef x As Double, ByRef DS() As DesignSection, ByRef SPindex As Integer) As Integer
            Dim DSindex As Integer = -1
            ' SPindex is reset to -1 so that callers can tell when no pattern matched.
            SPindex = -1
            For I = 0 To LoadingPatterns.Count - 1
                If LoadingPatterns(I).xIsWithin(x) Then
                    DSindex = LoadingPatterns(I).DSindex
                    SPindex = LoadingPatterns(I).SPindex
                    Exit For
                End If
            Next
            Return DSindex
        End Function

        Public Shared Sub WriteXMLlist(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef v As List(Of BracingLine3D))
            ' Each line is written under GENNAME with ID set to its 0-based position in v.
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            Dim n As Integer = -1
            For Each d In v
                n += 1
                d.WriteToXML(wn, "BracingLine3D", n)
            Next

            wn.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef v As List(Of BracingLine3D))
            If v Is Nothing Then v = New List(Of BracingLine3D)
            ' The list is cleared first, and only child elements named BracingLine3D are read.
            ' Other children are skipped.
            v.Clear()

            For Each xn As Xml.XmlNode In wn
                Select Case xn.LocalName
                    Case "BracingLine3D"
                        Dim e As New BracingLine3D
                        e.ReadXML(xn.ChildNodes)
                        v.Add(e)
                End Select

            Next
        End Sub
        Public Sub WriteToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String)

            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            wn.WriteElementString("Name", Name)
            wn.WriteElementString("Tag", Tag)

            WriteNode3toXMLlist(wn, PT, "PT", "list")
            WriteNode3toXMLlist(wn, PTdraw, "PTdraw", "list")

            wn.WriteElementString("POS", POS)
            WaleLoadingPatternClass.WriteXMLlist(wn, "LoadingPatterns", LoadingPatterns)
            ' PTref is written here even though the text format leaves it out.
            WriteNode3ToXML(wn, PTref, "PTref", "Node")

            wn.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef wn1 As XmlNodeList)

            ' Unknown elements are ignored, and elements that are missing leave their fields as
            ' they were. POS is converted from the element text.
            For Each xn As Xml.XmlNode In wn1
                Select Case xn.LocalName
                    Case "Name" : Name = xn.InnerText
                    Case "Tag" : Tag = xn.InnerText

                    Case "PT" : ReadNode3toXMLlist(xn.ChildNodes, PT)
                    Case "PTdraw" : ReadNode3toXMLlist(xn.ChildNodes, PTdraw)

                    Case "POS" : POS = xn.InnerText
                    Case "LoadingPatterns" : WaleLoadingPatternClass.ReadXMLlist(xn.ChildNodes, LoadingPatterns)
                    Case "PTref" : ReadNodeFromXML(xn, PTref)
                End Select
            Next

        End Sub
        Public Shared Function ReturnFromTag(ByRef LL As List(Of BracingLine3D), ByRef TagToMatch As String) As BracingLine3D
            ' Returns the first line whose Tag matches, or Nothing when the list is Nothing or
            ' holds no match.
            If LL Is Nothing Then Return Nothing
            For Each U In LL
                If U.Tag = TagToMatch Then Return U
            Next
            Return Nothing
        End Function
        Sub MovePointElevations(ByRef DZ As Double)
            ' PTref moves even when PT is empty. The early exit then also skips PTdraw, so drawing
            ' points are moved only when PT has points.
            MoveNodeZ(PTref, DZ)
            If PT.Count = 0 Then Exit Sub
            For I = 0 To PT.Count - 1
                MoveNodeZ(PT(I), DZ)
            Next
            For I = 0 To PTdraw.Count - 1
                MoveNodeZ(PTdraw(I), DZ)
            Next
        End Sub
    End Class
    ''' <summary>
    ''' Links an interval L1..L2 along a line to support SPindex of design section DSindex. When
    ''' ApplyToFullLength is set, IntegrateLoad ignores the interval, but xIsWithin still uses it.
    ''' </summary>
    Public Class WaleLoadingPatternClass
        Public DSindex, SPindex As Integer
        Public L1, L2 As Double
        Public ApplyToFullLength As Boolean

        Sub CopyTo(ByRef w As WaleLoadingPatternClass)
            If w Is Nothing Then w = New WaleLoadingPatternClass
            w.DSindex = DSindex
            w.SPindex = SPindex
            w.L1 = L1 : w.L2 = L2
            w.ApplyToFullLength = ApplyToFullLength
        End Sub
        Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            ' ApplyToFullLength is written on its own line only for MyVER >= 17.14. FromString
            ' applies the same test and falls back to False for older data.
            Dim S = DSindex & DIVS & SPindex & DIVS & L1 & DIVS & L2 & vbCrLf
            If MyVER >= 17.14 Then
                S += ApplyToFullLength & vbCrLf
            End If
            Return S
        End Function
        Sub FromString(ByRef e As String, ByRef n As Integer, ByRef MyVER As Double, ByRef DIVS As String)
            DSindex = GetTextToCharNew(e, n, DIVS)
            SPindex = GetTextToCharNew(e, n, DIVS)
            L1 = GetTextToCharNew(e, n, DIVS)
            L2 = GetTextToCharNew(e, n, vbCrLf)
            ApplyToFullLength = False
            If MyVER >= 17.14 Then
                ApplyToFullLength = GetTextToCharNew(e, n, vbCrLf)
            End If
        End Sub
        Function IntegrateLoad(ByRef DS() As DesignSection, ByRef MyN As Integer, startL As Double, endL As Double) As Double
            Dim LL As Double
            Dim S1 As Double = startL, S2 As Double = endL
            ' Start and end are put in order first, so a reversed range gives the same result.
            If S2 < S1 Then SwapValues(S2, S1)
            If ApplyToFullLength = False Then
                S2 = Math.Min(S2, L2)
                S1 = Math.Max(S1, L1)
            End If
            ' DS1 is the overlap length of the range with [L1,L2]. A range outside the pattern
            ' gives 0 and returns early.
            Dim DS1 As Double = Math.Max(S2 - S1, 0.0)

            If DS1 = 0.0 Then Return 0.0

            ' With no supports, LL is never set and 0 is returned.
            If DS(DSindex).Supports.Count = 0 Then

            Else
                ' The stored SPindex field itself is clamped to the last support, so this changes
                ' the pattern permanently.
                SPindex = Math.Min(SPindex, DS(DSindex).Supports.Count - 1)
                ' Stages past the last entry of IsActive fall back to the last stage.
                Dim N1 As Integer = Math.Min(MyN, DS(DSindex).Supports(SPindex).IsActive.GetUpperBound(0))
                'not sure if the increments are +1
                If DS(DSindex).Supports(SPindex).IsActive(N1) = False Then Return 0.0
                LL = DS(DSindex).Supports(SPindex).Fx(N1)
                LL *= Math.Cos(DS(DSindex).Supports(SPindex).Angle * Math.PI / 180)
                ' Load per length is |Fx·cos(Angle)/S|, multiplied by the overlap. For Fx 100,
                ' Angle 60, S 2 and overlap 3, this gives 100·0.5/2·3 = 75.
                LL = Math.Abs(LL / DS(DSindex).Supports(SPindex).S) * DS1
            End If
            Return LL
        End Function
        Function xIsWithin(ByVal x As Double) As Boolean
            ' Both bounds are inclusive, so an x exactly at a shared boundary matches the earlier
            ' pattern in the list.
            If x >= L1 And x <= L2 Then Return True Else Return False
        End Function

        Public Shared Sub WriteXMLlist(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef v As List(Of WaleLoadingPatternClass))
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", "list")

            ' A Nothing list still writes an empty element with ID "list".
            If v IsNot Nothing Then
                Dim n As Integer = -1
                For Each d In v
                    n += 1
                    d.WriteToXML(wn, "WaleLoadingPatternClass", n)
                Next
            End If

            wn.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef v As List(Of WaleLoadingPatternClass))
            If v Is Nothing Then v = New List(Of WaleLoadingPatternClass)
            v.Clear()

            For Each xn As Xml.XmlNode In wn
                Select Case xn.LocalName
                    Case "WaleLoadingPatternClass"
                        Dim e As New WaleLoadingPatternClass
                        e.ReadXML(xn.ChildNodes)
                        v.Add(e)
                End Select

            Next
        End Sub
        Public Sub WriteToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String)

            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            wn.WriteElementString("DSindex", DSindex)
            wn.WriteElementString("SPindex", SPindex)
            wn.WriteElementString("L1", L1)
            wn.WriteElementString("L2", L2)
            wn.WriteElementString("ApplyToFullLength", ApplyToFullLength)

            wn.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef wn As XmlNodeList)

            ' Values are converted from element text, and fields whose elements are missing keep
            ' their current values.
            For Each xn As Xml.XmlNode In wn
                Select Case xn.LocalName
                    Case "DSindex" : DSindex = xn.InnerText
                    Case "SPindex" : SPindex = xn.InnerText
                    Case "L1" : L1 = xn.InnerText
                    Case "L2" : L2 = xn.InnerText
                    Case "ApplyToFullLength" : ApplyToFullLength = xn.InnerText
                End Select
            Next

        End Sub

    End Class

End Module
End Namespace
