' Holds strip surcharge loads: a shared pair of X positions plus a list of per-stage load and
' elevation values, with each stage a SurchargeStageParameters. Stage lookups clamp the stage
' number to the last stage, so a surcharge with fewer stages than the analysis reuses its final
' stage. The same data round-trips through a delimited text form
' (SurchargeToString/StringToSurcharge) and an XML form (WriteToXML/ReadFromXML, wrapped by the
' shared list helpers). In both forms the stored stage number is the last index, not the count,
' and reading resizes Q with RedimPreserveStages before filling the stages.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_StripSurcharges
    ''' <summary>
    ''' One surcharge: geometry and flags at this level, loads and Z values per stage in Q.
    ''' </summary>
    Public Class Surcharge
        Public IsSurface As Boolean
        Public IsOnWall As Boolean
        Public IsElastic As Boolean
        Public IsAtLeft As Boolean
        Public Name As String
        Public L1 As Double
        Public L2 As Double
        Public Z1 As Double
        Public Z2 As Double
        Public KeepBehindWall As Boolean
        Public XkeepBack As Double
        ''' <summary>
        ''' X1 and X2 are the two point positions returned by x(0) and x(1), set by SetX and both
        ''' shifted by Move; they are the same for every stage.
        ''' </summary>
        Public X1 As Double
        Public X2 As Double
        ''' <summary>
        ''' Index k holds stage k; most readers clamp an index past the end to the last entry.
        ''' </summary>
        Public Q As New List(Of SurchargeStageParameters)
        Public IsPermanent As Boolean
        Public Type As Int32 = 1 'Strip = 0 or Apply as Vehicle = 1 or Energy = 2
        Public LoadIsULT As Boolean
        Public IsSameAllStages As Boolean
        Public LoadIsRelativeToPile As Boolean
        Public WallIndex As Int32 'Index of wall that load is applied to

        Public IsFieldSurcharge As Boolean
        Public DetectPath As New DetectionPath
        Public CutOffAboveElevation As Boolean

        Public WallIndexList As List(Of Int32)

        Public LoadCalcType As Int32 = 0
        Public WMATA_Method As Int32 = 1

        ''' <summary>
        ''' Builds a fresh Surcharge and fills it through Copy, so the result gets its own stage
        ''' objects.
        ''' </summary>
        Public Function Clone() As Surcharge
            Dim S As New Surcharge
            Copy(S)
            Return S
        End Function
        ''' <summary>
        ''' Index 0 sets X1; any other index sets X2.
        ''' </summary>
        Public Sub SetX(ByRef indx As Integer, ByRef Xval As Double)
            If indx = 0 Then
                X1 = Xval
            Else
                X2 = Xval
            End If
        End Sub
        ''' <summary>
        ''' Writes the stage's own Z, not the surcharge-level Z1/Z2; MyN must be an existing stage
        ''' index.
        ''' </summary>
        Public Sub SetZ(ByRef indx As Integer, ByRef Zval As Double, ByRef MyN As Integer)
            If (indx = 0) Then
                Q(MyN).Z1 = Zval
            Else
                Q(MyN).Z2 = Zval
            End If
        End Sub
        Public Sub SetActive(ByRef MyN As Integer, Optional ByVal val As Boolean = True)
            Q(MyN).IsActive = val
        End Sub
        ''' <summary>
        ''' Copies the scalar settings, then rebuilds the target's Q from per-stage copies, so
        ''' changing the target's stages later leaves this object alone.
        ''' </summary>
        Public Sub Copy(ByRef S2 As Surcharge)
            ' Because S2 is ByRef, a Nothing argument is replaced by a new instance that the
            ' caller's variable receives.
            If S2 Is Nothing Then S2 = New Surcharge

            S2.Name = Name
            S2.X1 = X1
            S2.X2 = X2
            S2.Z1 = Z1
            S2.Z2 = Z2
            S2.L1 = L1
            S2.L2 = L2
            S2.IsPermanent = IsPermanent
            S2.Type = Type
            S2.LoadIsRelativeToPile = LoadIsRelativeToPile
            S2.LoadIsULT = LoadIsULT
            S2.IsSameAllStages = IsSameAllStages
            S2.WallIndex = WallIndex

            S2.IsFieldSurcharge = IsFieldSurcharge
            S2.IsPermanent = IsPermanent
            S2.IsSurface = IsSurface
            S2.IsOnWall = IsOnWall
            S2.IsElastic = IsElastic
            S2.IsAtLeft = IsAtLeft
            S2.KeepBehindWall = KeepBehindWall
            S2.XkeepBack = XkeepBack
            S2.CutOffAboveElevation = CutOffAboveElevation

            S2.LoadCalcType = LoadCalcType
            S2.WMATA_Method = WMATA_Method

            ' Clearing first makes the target's stage count equal this one's, whatever it held
            ' before.
            S2.Q.Clear()
            For i As Int32 = 0 To Q.Count - 1
                Dim P As New SurchargeStageParameters
                Q(i).Copy(P)
                S2.Q.Add(P)
            Next

        End Sub

        ''' <summary>
        ''' Clamps MyN to the last stage: with 3 stages, MyN = 7 reads stage 2. An empty Q gives
        ''' False.
        ''' </summary>
        Public Function IsActive(ByRef MyN As Integer) As Boolean
            Dim jL As Int32 = Math.Min(MyN, Q.Count - 1)
            If jL < 0 Then
                Return False
            End If
            Return Q(jL).IsActive
        End Function
        ''' <summary>
        ''' Returns one flag per stage; the upper bound is Q.Count - 1.
        ''' </summary>
        Public Function IsActive() As Boolean()
            Dim L As Int32 = Q.Count - 1
            Dim R(L) As Boolean
            For i As Int32 = 0 To L
                R(i) = Q(i).IsActive
            Next
            Return R
        End Function

        ''' <summary>
        ''' 0 gives X1, every other value gives X2.
        ''' </summary>
        Public Function x(ByRef n As Int32) As Double
            Select Case n
                Case 0
                    Return X1
                Case Else
                    Return X2
            End Select
        End Function

        ''' <summary>
        ''' Same clamping as IsActive; with no stages at all the surcharge-level Z1 is returned.
        ''' </summary>
        Public Function z(ByRef i As Integer, MyN As Integer) As Double
            Dim jL As Int32 = Math.Min(MyN, Q.Count - 1)
            Select Case i
                Case 0
                    If jL < 0 Then
                        Return Z1
                    Else
                        Return Q(jL).Z1
                    End If
                Case 1
                    If jL < 0 Then
                        Return Z1
                    Else
                        Return Q(jL).Z2
                    End If
            End Select
        End Function

        ''' <summary>
        ''' Horizontal load at point i (0 or 1) for stage MyN, clamped to the last stage; 0 when
        ''' there are no stages.
        ''' </summary>
        Public Function Qx(ByRef i As Int32, ByRef MyN As Integer) As Double
            Dim jL As Int32 = Math.Min(MyN, Q.Count - 1)
            If jL < 0 Then
                Return 0
            Else
                Select Case i
                    Case 0
                        Return Q(jL).qX1
                    Case 1
                        Return Q(jL).qX2
                End Select
            End If
        End Function

        ''' <summary>
        ''' Vertical load counterpart of Qx, with the same clamping and the same 0 for an empty
        ''' list.
        ''' </summary>
        Public Function Qz(ByRef i As Int32, ByRef MyN As Integer) As Double
            Dim jL As Int32 = Math.Min(MyN, Q.Count - 1)
            If jL < 0 Then
                Return 0
            Else
                Select Case i
                    Case 0
                        Return Q(jL).qZ1
                    Case 1
                        Return Q(jL).qZ2
                End Select
            End If
        End Function
        ''' <summary>
        ''' Row 0 holds each stage's Z1 and row 1 its Z2; the column is the stage index.
        ''' </summary>
        Public Function z() As Double(,)
            Dim L As Int32 = Q.Count - 1
            Dim Zo(1, L) As Double
            For i As Int32 = 0 To L
                Zo(0, i) = Q(i).Z1
                Zo(1, i) = Q(i).Z2
            Next
            Return Zo
        End Function
        ''' <summary>
        ''' Same 2-by-stages layout as z(), holding qZ1 and qZ2.
        ''' </summary>
        Public Function Qz() As Double(,)
            Dim L As Int32 = Q.Count - 1
            Dim Z(1, L) As Double
            For i As Int32 = 0 To L
                Z(0, i) = Q(i).qZ1
                Z(1, i) = Q(i).qZ2
            Next
            Return Z
        End Function
        Public Function Qx() As Double(,)
            Dim L As Int32 = Q.Count - 1
            Dim Z(1, L) As Double
            For i As Int32 = 0 To L
                Z(0, i) = Q(i).qX1
                Z(1, i) = Q(i).qX2
            Next
            Return Z
        End Function

        ''' <summary>
        ''' Applies one value to both points, giving a uniform load over the strip for that stage.
        ''' </summary>
        Public Sub SetQxQz(ByRef MyN As Int32, ByRef qx1 As Double, ByRef qz1 As Double)
            Q(MyN).qX1 = qx1
            Q(MyN).qX2 = qx1
            Q(MyN).qZ1 = qz1
            Q(MyN).qZ2 = qz1
        End Sub
        ''' <summary>
        ''' Appends a copy of the last stage, so Q must already hold at least one stage.
        ''' </summary>
        Public Sub AddStage()
            Dim P As New SurchargeStageParameters
            Me.Q(Q.Count - 1).Copy(P)
            Me.Q.Add(P)
        End Sub
        ''' <summary>
        ''' Copies the values of stage i1 into the existing stage i2.
        ''' </summary>
        Public Sub CopyStage(ByRef i1 As Integer, ByRef i2 As Integer)
            Me.Q(i1).Copy(Q(i2))
        End Sub
        Public Sub CreateStages(ByRef nST As Int32)
            Dim tempQQ As New SurchargeStageParameters
            Me.CreateStages(nST, tempQQ)
        End Sub

        ''' <summary>
        ''' Replaces all stages with nST + 1 copies of the template, so nST is the last index, not
        ''' the count.
        ''' </summary>
        Public Sub CreateStages(ByRef nST As Int32, ByRef tempQQ As SurchargeStageParameters)
            Me.Q.Clear()
            For k As Int32 = 0 To nST
                Dim P As New SurchargeStageParameters
                tempQQ.Copy(P)
                Me.Q.Add(P)
            Next
        End Sub
        ''' <summary>
        ''' Gives n + 1 stages with default values, dropping all earlier data.
        ''' </summary>
        Public Sub RedimStages(ByVal n As Int32)
            Me.Q.Clear()
            For i As Integer = 0 To n
                Me.Q.Add(New SurchargeStageParameters)
            Next
        End Sub

        ''' <summary>
        ''' Sizes Q to nST + 1 stages while keeping the existing ones; nST is the last index.
        ''' </summary>
        Public Sub RedimPreserveStages(ByRef nST As Int32)
            If Me.Q.Count = 0 Then
                For k As Int32 = 0 To nST
                    Me.Q.Add(New SurchargeStageParameters)
                Next
            Else
                ' Shrinks by removing from the end, so stages 0..nST keep their data.
                If Me.Q.Count - 1 > nST Then
                    For i = Me.Q.Count - 1 To nST + 1 Step -1
                        Me.Q.RemoveAt(i)
                    Next
                ElseIf Me.Q.Count - 1 < nST Then
                    ' Each new stage copies the one before it: growing from 2 stages to nST = 4
                    ' adds stages 2, 3 and 4, all equal to stage 1.
                    For i = Me.Q.Count To nST
                        Me.Q.Add(New SurchargeStageParameters)
                        Me.Q(i - 1).Copy(Me.Q(i))
                    Next
                Else
                    Return
                End If
            End If
        End Sub

        ''' <summary>
        ''' Appends this surcharge to e: the first line holds the four flags, the name and
        ''' KeepBehindWall separated by DIVS and ends with XkeepBack; then optional WallIndex, the
        ''' last stage index, the point count, and per stage an IsActive line plus one line per
        ''' point.
        ''' </summary>
        Public Sub SurchargeToString(ByRef e As String, ByRef DIVS As String, ByRef MyVER As Double, ByRef nST As Int32)
            e = e & IsSurface & DIVS
            e = e & IsOnWall & DIVS
            e = e & IsElastic & DIVS
            e = e & IsAtLeft & DIVS
            ' An empty name is written as a single space, and the change stays on the object.
            If Name = "" Then Name = " "
            e = e & Name & DIVS
            e = e & KeepBehindWall & DIVS
            e = e & XkeepBack & vbCrLf
            ' Fields are written only when MyVER reaches the level at which StringToSurcharge
            ' reads them, so both sides must use the same MyVER.
            If MyVER >= 6.01 Then
                e = e & WallIndex & vbCrLf
            End If
            Dim lX As Int32, nD As Int32 = 1
            ' If reading the stage bound throws, stages are resized to nST and lX keeps its
            ' default of 0, so one stage is written.
            Try
                lX = Me.IsActive().GetUpperBound(0)
            Catch Ex As Exception
                RedimPreserveStages(nST)
            End Try
            e = e & lX & vbCrLf
            ' nD is 1, so the loop below writes two point lines per stage, for points 0 and 1.
            e = e & nD & vbCrLf 'N Dpoints
            ' Each point line is x, z, Qz, Qx; x is the same on every stage, while z and the loads
            ' come from stage i.
            For i As Int32 = 0 To lX
                e = e & Me.IsActive(i) & vbCrLf
                For j As Int32 = 0 To nD
                    e = e & x(j) & DIVS
                    e = e & z(j, i) & DIVS
                    e = e & Qz(j, i) & DIVS
                    e = e & Qx(j, i) & vbCrLf
                Next
            Next
            ' Type and the later flags each go on a line of their own, in the order
            ' StringToSurcharge expects.
            If MyVER >= 8.08 Then
                e = e & Me.Type & vbCrLf
            End If
            If MyVER >= 8.118 Then
                e = e & IsFieldSurcharge & vbCrLf
            End If
            If MyVER >= 8.172 Then
                e = e & CutOffAboveElevation & vbCrLf
            End If
        End Sub

        ''' <summary>
        ''' Parses the text form written by SurchargeToString, starting at character position nST in
        ''' e, and returns the position just after the last field read so the caller can continue
        ''' with the next record.
        ''' </summary>
        Public Function StringToSurcharge(ByRef e As String, nST As Int32, ByRef DIVS As String, ByRef MyVER As Double) As Int32
            Dim nD As Int32
            Dim chk As String, tmp As String
            Dim j As Int32 = e.Length - 1
            Dim i As Int32
            ' i is the read cursor; after each field it moves by the field's text length plus 1
            ' for DIVS or 2 for vbCrLf, so DIVS must be a single character.
            i = nST
            IsSurface = GetTextToChar(e, i, j, DIVS, True)
            tmp = IsSurface.ToString
            ' The step uses the parsed value's ToString, so the stored text must match that form
            ' exactly: "True" followed by DIVS moves i by 5.
            i = i + tmp.Length + 1
            IsOnWall = GetTextToChar(e, i, j, DIVS, True)
            tmp = IsOnWall.ToString
            i = i + tmp.Length + 1
            IsElastic = GetTextToChar(e, i, j, DIVS, True)
            tmp = IsElastic.ToString
            i = i + tmp.Length + 1
            IsAtLeft = GetTextToChar(e, i, j, DIVS, True)
            tmp = IsAtLeft.ToString
            i = i + tmp.Length + 1
            If Name = "" Then Name = " "
            Name = GetTextToChar(e, i, j, DIVS, True)
            tmp = Name.ToString
            i = i + tmp.Length + 1
            KeepBehindWall = GetTextToChar(e, i, j, DIVS, True)
            tmp = KeepBehindWall.ToString
            i = i + tmp.Length + 1
            KeepBehindWall = False 'This was always a bug until it got checked 1st time, assume not accurate and require emperical verification
            ' XkeepBack closes the first line, so the delimiter is vbCrLf and the step is its
            ' length plus 2.
            XkeepBack = GetTextToChar(e, i, j, vbCrLf, True)
            tmp = XkeepBack.ToString
            i = i + tmp.Length + 2
            If MyVER >= 6.01 Then
                WallIndex = GetTextToChar(e, i, j, vbCrLf, True)
                tmp = WallIndex.ToString
                i = i + tmp.Length + 2
            End If
            ' lX is the last stage index as written, and RedimPreserveStages below sizes Q to lX +
            ' 1 stages.
            Dim lX As Int32 = GetTextToChar(e, i, j, vbCrLf, True)
            tmp = lX.ToString
            i = i + tmp.Length + 2
            nD = GetTextToChar(e, i, j, vbCrLf, True)
            tmp = nD.ToString
            i = i + tmp.Length + 2
            Me.RedimPreserveStages(lX)
            For k As Int32 = 0 To lX
                ' If the flag text does not convert, its first character is dropped and the
                ' conversion is tried again.
                tmp = GetTextToChar(e, i, j, vbCrLf, True)
                Try
                    Me.Q(k).IsActive = CBool(tmp)
                Catch Ex As Exception
                    chk = tmp.Remove(0, 1)
                    Me.Q(k).IsActive = CBool(chk)
                End Try
                i = i + tmp.Length + 2
                ' Point 0 fills X1 and the stage's Z1, qZ1 and qX1; every later point fills the
                ' second set, so with nD = 1 each stage reads exactly two lines.
                For m As Int32 = 0 To nD
                    chk = GetTextToChar(e, i, j, DIVS, True)
                    Select Case m
                        Case 0
                            ' X1 and X2 are reread on every stage, so the values of the last stage
                            ' are the ones kept.
                            X1 = chk
                            tmp = chk.ToString
                            i = i + tmp.Length + 1
                            chk = GetTextToChar(e, i, j, DIVS, True)
                            Me.Q(k).Z1 = chk
                            tmp = chk.ToString
                            i = i + tmp.Length + 1
                            chk = GetTextToChar(e, i, j, DIVS, True)
                            Me.Q(k).qZ1 = chk
                            tmp = chk.ToString
                            i = i + tmp.Length + 1
                            chk = GetTextToChar(e, i, j, vbCrLf, True)
                            Me.Q(k).qX1 = chk
                            tmp = chk.ToString
                            i = i + tmp.Length + 2
                        Case Else
                            X2 = chk
                            tmp = chk.ToString
                            i = i + tmp.Length + 1
                            chk = GetTextToChar(e, i, j, DIVS, True)
                            Me.Q(k).Z2 = chk
                            tmp = chk.ToString
                            i = i + tmp.Length + 1
                            chk = GetTextToChar(e, i, j, DIVS, True)
                            Me.Q(k).qZ2 = chk
                            tmp = chk.ToString
                            i = i + tmp.Length + 1
                            chk = GetTextToChar(e, i, j, vbCrLf, True)
                            Me.Q(k).qX2 = chk
                            tmp = chk.ToString
                            i = i + tmp.Length + 2
                    End Select
                Next
            Next

            ' Without a stored Type the surcharge is treated as a vehicle load (1).
            Type = 1 ' apply as vehicle
            If MyVER >= 8.08 Then
                tmp = GetTextToChar(e, i, j, vbCrLf, True)
                ' Up to 20.12 the stored value is a Boolean where True means strip (0) and False
                ' leaves 1; later it is the Type number itself.
                If MyVER <= 20.12 Then
                    If CBool(tmp) = True Then Type = 0
                Else
                    Type = tmp
                End If
                i = i + tmp.Length + 2
            End If
            ' Older data lacks these flags, so they are reset to False rather than kept from
            ' earlier contents.
            If MyVER >= 8.118 Then
                tmp = GetTextToChar(e, i, j, vbCrLf, True)
                IsFieldSurcharge = tmp
                i = i + tmp.Length + 2
            Else
                IsFieldSurcharge = False
            End If
            If MyVER >= 8.172 Then
                tmp = GetTextToChar(e, i, j, vbCrLf, True)
                CutOffAboveElevation = tmp
                i = i + tmp.Length + 2
            Else
                CutOffAboveElevation = False
            End If
            Return i

        End Function

        ''' <summary>
        ''' Two-element array holding X1 and X2 in that order.
        ''' </summary>
        Public Function x() As Double()
            Dim xo(1) As Double
            xo(0) = X1
            xo(1) = X2
            Return xo
        End Function

        ''' <summary>
        ''' Wraps every surcharge in one GENNAME element with ID "list"; each child gets its
        ''' zero-based position in L as its ID.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef L As List(Of Surcharge))

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")

            Dim k As Int32 = -1
            For Each S As Surcharge In L
                k = k + 1
                S.WriteToXML(w, k)
            Next

            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Empties L, then adds one Surcharge per "StripSurcharge" node; nodes with other names are
        ''' skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of Surcharge))

            L.Clear()

            For Each w1 As XmlNode In wn

                Select Case w1.LocalName
                    Case "StripSurcharge"
                        Dim S As New Surcharge
                        S.ReadFromXML(w1)
                        L.Add(S)
                End Select

            Next

        End Sub

        ''' <summary>
        ''' Writes one StripSurcharge element; X0/X1 hold the X1/X2 fields, and each StageData child
        ''' carries Z0/Z1, qZ0/qZ1 and qX0/qX1 for points 0 and 1.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)

            w.WriteStartElement("StripSurcharge")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)

            w.WriteElementString("Type", Type)

            w.WriteElementString("IsSurface", IsSurface)
            w.WriteElementString("IsOnWall", IsOnWall)
            w.WriteElementString("IsElastic", IsElastic)
            w.WriteElementString("IsAtLeft", IsAtLeft)

            w.WriteElementString("WallIndex", WallIndex)

            w.WriteElementString("Type", Me.Type)
            w.WriteElementString("IsFieldSurcharge", Me.IsFieldSurcharge)
            w.WriteElementString("CutOffAboveElevation", Me.CutOffAboveElevation)

            w.WriteElementString("KeepBehindWall", KeepBehindWall)
            w.WriteElementString("XkeepBack", XkeepBack)

            w.WriteElementString("LoadCalcType", Me.LoadCalcType)

            Dim lX As Int32
            Dim nD As Int32 = 0

            w.WriteElementString("X0", x(0))
            w.WriteElementString("X1", x(1))

            w.WriteElementString("WMATA_Method", Me.WMATA_Method)

            ' Stages stores the last index: 3 stages write 2, and ReadFromXML passes that 2 to
            ' RedimPreserveStages, which rebuilds 3 stages.
            lX = Me.Q.Count - 1
            w.WriteElementString("Stages", lX)

            For i As Int32 = 0 To lX
                w.WriteStartElement("StageData")
                w.WriteAttributeString("Number", i)

                ' Values come from the clamping accessors, but i never exceeds the last index
                ' here, so each entry is that stage's own data.
                w.WriteElementString("IsActive", Me.IsActive(i))

                w.WriteElementString("Z0", z(0, i))
                w.WriteElementString("Z1", z(1, i))

                w.WriteElementString("qZ0", Qz(0, i))
                w.WriteElementString("qZ1", Qz(1, i))

                w.WriteElementString("qX0", Qx(0, i))
                w.WriteElementString("qX1", Qx(1, i))

                w.WriteEndElement() 'Stage Data
            Next

            w.WriteEndElement() 'Surcharge

        End Sub

        ''' <summary>
        ''' Element text is assigned through implicit conversion to each field's type; fields
        ''' without an element keep their current values, apart from WMATA_Method, which is reset to
        ''' 1 first.
        ''' </summary>
        Public Sub ReadFromXML(ByRef wn As XmlNode)
            Me.WMATA_Method = 1

            For Each w1 As XmlNode In wn.ChildNodes

                Select Case w1.LocalName

                    Case "Name" : Me.Name = w1.InnerText
                    Case "Type" : Me.Type = w1.InnerText

                    Case "IsSurface" : Me.IsSurface = w1.InnerText
                    Case "IsOnWall" : Me.IsOnWall = w1.InnerText
                    Case "IsElastic" : Me.IsElastic = w1.InnerText
                    Case "IsAtLeft" : Me.IsAtLeft = w1.InnerText

                    Case "WallIndex" : Me.WallIndex = w1.InnerText

                    Case "IsFieldSurcharge" : Me.IsFieldSurcharge = w1.InnerText
                    Case "CutOffAboveElevation" : Me.CutOffAboveElevation = w1.InnerText

                    Case "KeepBehindWall" : Me.KeepBehindWall = w1.InnerText
                    Case "XkeepBack" : Me.XkeepBack = w1.InnerText

                    Case "LoadCalcType" : Me.LoadCalcType = w1.InnerText

                    Case "X0" : Me.X1 = w1.InnerText
                    Case "X1" : Me.X2 = w1.InnerText

                    Case "WMATA_Method" : Me.WMATA_Method = w1.InnerText

                    ' Stages must come before any StageData, because the stage entries are indexed
                    ' directly and need to exist already.
                    Case "Stages" : Dim Q As Int32 = w1.InnerText : Me.RedimPreserveStages(Q)

                    Case "StageData"
                        ' The Number attribute picks the stage index to fill; it must be within
                        ' the size set by Stages.
                        Dim iST As Int32 = w1.Attributes("Number").Value

                        For Each w2 As XmlNode In w1.ChildNodes
                            Select Case w2.LocalName
                                Case "IsActive" : Me.Q(iST).IsActive = w2.InnerText
                                Case "Z0" : Me.Q(iST).Z1 = w2.InnerText
                                Case "Z1" : Me.Q(iST).Z2 = w2.InnerText
                                Case "qZ0" : Me.Q(iST).qZ1 = w2.InnerText
                                Case "qZ1" : Me.Q(iST).qZ2 = w2.InnerText
                                Case "qX0" : Me.Q(iST).qX1 = w2.InnerText
                                Case "qX1" : Me.Q(iST).qX2 = w2.InnerText
                            End Select
                        Next

                End Select
            Next

        End Sub

        ''' <summary>
        ''' Scales all four load components of every stage by LF; Z values and positions are
        ''' unchanged.
        ''' </summary>
        Public Sub MultiplyLoads(ByRef LF As Double)
            For i = 0 To Q.Count - 1
                MultiplyLoads(LF, i)
            Next
        End Sub

        ''' <summary>
        ''' Scales one stage; MyN must be an existing index, as no clamping is done here.
        ''' </summary>
        Public Sub MultiplyLoads(ByRef LF As Double, ByRef MyN As Integer)
            Q(MyN).qX1 *= LF
            Q(MyN).qX2 *= LF
            Q(MyN).qZ1 *= LF
            Q(MyN).qZ2 *= LF
        End Sub

        ''' <summary>
        ''' Shifts both X positions by DX; Z values shift only when DZ is non-zero.
        ''' </summary>
        Public Sub Move(ByRef DX As Double, ByRef DZ As Double)
            X1 += DX
            X2 += DX
            ' Both the surcharge-level Z1/Z2 and each stage's own Z1/Z2 move, so the fallback used
            ' by z() with no stages stays consistent.
            If DZ <> 0 Then
                Z1 += DZ
                Z2 += DZ
                For i = 0 To Q.Count - 1
                    Q(i).Z1 += DZ
                    Q(i).Z2 += DZ
                Next
            End If
        End Sub

    End Class
    ''' <summary>
    ''' Values for one stage: the active flag, vertical (qZ) and horizontal (qX) loads at the two
    ''' points, and their Z values.
    ''' </summary>
    Public Class SurchargeStageParameters
        Public IsActive As Boolean
        Public qZ1 As Double
        Public qZ2 As Double
        Public qX1 As Double
        Public qX2 As Double
        Public Z1 As Double
        Public Z2 As Double

        ''' <summary>
        ''' Copies every field into S2; a Nothing argument is replaced by a new instance through
        ''' ByRef.
        ''' </summary>
        Public Sub Copy(ByRef S2 As SurchargeStageParameters)
            If S2 Is Nothing Then S2 = New SurchargeStageParameters()
            S2.IsActive = IsActive
            S2.qX1 = qX1
            S2.qX2 = qX2
            S2.qZ1 = qZ1
            S2.qZ2 = qZ2
            S2.Z1 = Z1
            S2.Z2 = Z2
        End Sub
        ''' <summary>
        ''' Writes one element whose child names match the field names, unlike the qZ0/qZ1 names
        ''' Surcharge uses for StageData, so the two layouts cannot be read with each other's
        ''' reader.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("SurchargeStageParameters")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("IsActive", Me.IsActive)
            w.WriteElementString("qZ1", Me.qZ1)
            w.WriteElementString("qZ2", Me.qZ2)
            w.WriteElementString("qX1", Me.qX1)
            w.WriteElementString("qX2", Me.qX2)

            w.WriteElementString("Z1", Me.Z1)
            w.WriteElementString("Z2", Me.Z2)

            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Reads the layout written by WriteToXML; unknown children are ignored and missing ones
        ''' leave fields unchanged.
        ''' </summary>
        Public Sub ReadFromXML(ByRef XL As XmlNode)
            For Each XN As XmlNode In XL.ChildNodes
                Select Case XN.LocalName
                    Case "IsActive" : Me.IsActive = XN.InnerText
                    Case "qZ1" : Me.qZ1 = XN.InnerText
                    Case "qZ2" : Me.qZ2 = XN.InnerText
                    Case "qX1" : Me.qX1 = XN.InnerText
                    Case "qX2" : Me.qX2 = XN.InnerText
                    Case "Z1" : Me.Z1 = XN.InnerText
                    Case "Z2" : Me.Z2 = XN.InnerText
                End Select
            Next
        End Sub
    End Class

End Module
End Namespace
