' Models a line load whose per-stage state lives in four parallel arrays indexed by stage: an
' active flag, the elevation Z, and the loads Px and Pz. Scalar settings such as X, wall index,
' type and elasticity equation sit alongside them. The stage-editing methods keep all four arrays
' at one shared upper bound, and shared helpers apply a delete or copy to every load in a list.
' Persistence runs two ways: a delimited text format with version-gated fields, read back by
' advancing a character offset, and an XML form keyed by element names.
Namespace DEEPEX2014
Public Module MOD_LineLoads

    Public Class LineLoad

        Public name As String
        ''' <summary>
        ''' IsActive, Z, Px and Pz are parallel arrays with one entry per stage; the stage methods
        ''' below assume they share one upper bound.
        ''' </summary>
        Public IsActive() As Boolean
        Public IsOnWall As Boolean
        Public IsSurface As Boolean
        Public IsElastic As Boolean
        Public KeepBehindWall As Boolean

        Public Xkeepback As Double
        Public X As Double
        Public Z() As Double
        Public Px() As Double
        Public Pz() As Double

        Public WallIndex As Integer

        ''' <summary>
        ''' Defaults to 1, which StringToLineLoad also restores before reading the version-gated
        ''' type field.
        ''' </summary>
        Public Type As Integer = 1

        Public ElasticityEquation As Integer

        Public DetectPath As New MOD_NewDrawingFunctions.DetectionPath

        Public CutOffAboveElevation As Boolean

        ''' <summary>
        ''' Copies this load into L2, creating L2 if it is Nothing. With CheckMinN, L2 keeps the
        ''' larger of the two upper bounds. For example, if the source bound is 3 and the target
        ''' bound is 5, stages 0..3 are overwritten and 4..5 are kept; without CheckMinN the target
        ''' is trimmed to 0..3. If L2 has no IsActive array, the Max call throws and the source
        ''' bound is used instead.
        ''' </summary>
        Public Sub Copy(ByRef L2 As LineLoad, CheckMinN As Boolean)
            Dim i As Integer
            If L2 Is Nothing Then L2 = New LineLoad
            Dim nSTMAX As Integer = IsActive.GetUpperBound(0)
            If L2 Is Nothing Then L2 = New LineLoad
            Dim MinN As Integer = nSTMAX
            Try
                If CheckMinN = True Then MinN = Math.Max(nSTMAX, L2.IsActive.GetUpperBound(0))
            Catch ex As Exception
                MinN = nSTMAX
            End Try
            ' Any exception in the resize or the copy loop is caught and dropped, so L2 may be
            ' left only partly filled.
            Try
                ReDim Preserve L2.IsActive(MinN), L2.Z(MinN), L2.Px(MinN), L2.Pz(MinN), L2.Z(MinN)
                L2.IsElastic = IsElastic
                L2.IsOnWall = IsOnWall
                L2.IsSurface = IsSurface
                L2.KeepBehindWall = KeepBehindWall
                L2.name = name
                L2.WallIndex = WallIndex
                L2.Xkeepback = Xkeepback
                L2.X = X
                L2.Type = Type
                L2.ElasticityEquation = ElasticityEquation
                L2.CutOffAboveElevation = CutOffAboveElevation
                For i = 0 To nSTMAX
                    L2.IsActive(i) = IsActive(i)
                    L2.Z(i) = Z(i)
                    L2.Px(i) = Px(i)
                    L2.Pz(i) = Pz(i)

                Next i
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Appends this load to the ByRef string. Scalar fields are split by DIVS on one line, then
        ''' the stage count and one DIVS-separated line per stage follow, then the fields gated by
        ''' MyVER. StringToLineLoad must read them in this same order and under the same version
        ''' thresholds.
        ''' </summary>
        Public Sub LineLoadToString(ByRef ToString As String, ByRef DIVS As String, ByRef MyVER As Double)

            ToString &= Me.IsSurface & DIVS
            ToString &= Me.IsOnWall & DIVS
            ToString &= Me.IsElastic & DIVS
            ' A blank name is written as a single space so that the name field is never empty.
            If name = "" Then name = " "
            ToString &= Me.name & DIVS
            ToString &= Me.X & DIVS
            ToString &= Me.KeepBehindWall & DIVS
            ToString &= Me.Xkeepback & vbCrLf

            Dim nSTMAX As Integer = IsActive.GetUpperBound(0)
            If MyVER >= 6.01 Then ToString &= Me.WallIndex & vbCrLf
            Dim n As Integer = Me.Z.GetUpperBound(0)
            ' Writes the upper bound rather than the count, so a load with one stage writes 0 and
            ' the reader sizes its arrays to (N).
            ToString &= n & vbCrLf
            For i = 0 To n

                ToString &= Me.IsActive(i) & DIVS
                ToString &= Me.Px(i) & DIVS
                ToString &= Me.Pz(i) & DIVS
                ToString &= Me.Z(i) & vbCrLf
            Next

            If MyVER >= 8.08 Then ToString &= Me.Type & vbCrLf
            If MyVER >= 8.172 Then ToString &= CutOffAboveElevation & vbCrLf
            If MyVER >= 12.22 Then ToString &= ElasticityEquation & vbCrLf

        End Sub
        ''' <summary>
        ''' Parses fields starting at offset nST and returns the offset just past the last field it
        ''' consumed, so a caller can continue reading. After each field, LOC advances by the length
        ''' of the parsed value's ToString plus the separator: +1 after DIVS (a one-character
        ''' separator is assumed) and +2 after vbCrLf. The written text must therefore match how the
        ''' parsed value re-formats. For example, X written as "1.5" parses back to "1.5" and
        ''' advances 3+1.
        ''' </summary>
        Public Function StringToLineLoad(ByRef ToString As String, ByVal nST As Integer, ByRef DIVS As String, ByVal MyVER As Double) As Integer

            Dim LOC As Integer = nST
            Dim TMPSTR As String
            Dim nSTMAXX As Integer = ToString.Length - 1
            Me.IsSurface = GetTextToChar(ToString, LOC, nSTMAXX, DIVS, True) : TMPSTR = IsSurface.ToString
            LOC += TMPSTR.Length + 1
            Me.IsOnWall = GetTextToChar(ToString, LOC, nSTMAXX, DIVS, True) : TMPSTR = IsOnWall.ToString
            LOC += TMPSTR.Length + 1
            Me.IsElastic = GetTextToChar(ToString, LOC, nSTMAXX, DIVS, True) : TMPSTR = IsElastic.ToString
            LOC += TMPSTR.Length + 1
            If name = "" Then name = " "
            Me.name = GetTextToChar(ToString, LOC, nSTMAXX, DIVS, True) : TMPSTR = name.ToString
            LOC += TMPSTR.Length + 1
            Me.X = GetTextToChar(ToString, LOC, nSTMAXX, DIVS, True) : TMPSTR = X.ToString
            LOC += TMPSTR.Length + 1
            Me.KeepBehindWall = GetTextToChar(ToString, LOC, nSTMAXX, DIVS, True) : TMPSTR = KeepBehindWall.ToString
            LOC += TMPSTR.Length + 1
            ' Whatever was read for KeepBehindWall is overwritten, so it always ends False; the
            ' offset has already been advanced by the parsed token's length.
            KeepBehindWall = False

            Me.Xkeepback = GetTextToChar(ToString, LOC, nSTMAXX, vbCrLf, True) : TMPSTR = Xkeepback.ToString
            LOC += TMPSTR.Length + 2
            If MyVER >= 6.01 Then
                Me.WallIndex = GetTextToChar(ToString, LOC, nSTMAXX, vbCrLf, True) : TMPSTR = WallIndex.ToString
                LOC += TMPSTR.Length + 2
            End If

            TMPSTR = GetTextToChar(ToString, LOC, nSTMAXX, vbCrLf, True)
            Dim N As Integer = CInt(TMPSTR)
            LOC += TMPSTR.Length + 2
            ' Resizes the stage arrays to the stored upper bound N, keeping any existing entries
            ' up to N.
            ReDim Preserve IsActive(N), Px(N), Pz(N), Z(N)
            For i = 0 To N
                TMPSTR = GetTextToChar(ToString, LOC, nSTMAXX, DIVS, True)
                Me.IsActive(i) = TMPSTR
                LOC += TMPSTR.Length + 1
                TMPSTR = GetTextToChar(ToString, LOC, nSTMAXX, DIVS, True)
                Me.Px(i) = TMPSTR
                LOC += TMPSTR.Length + 1
                TMPSTR = GetTextToChar(ToString, LOC, nSTMAXX, DIVS, True)
                Me.Pz(i) = TMPSTR
                LOC += TMPSTR.Length + 1
                TMPSTR = GetTextToChar(ToString, LOC, nSTMAXX, vbCrLf, True)
                Me.Z(i) = TMPSTR
                LOC += TMPSTR.Length + 2
            Next
            Type = 1
            If MyVER >= 8.08 Then

                TMPSTR = GetTextToChar(ToString, LOC, nSTMAXX, vbCrLf, True)
                LOC += TMPSTR.Length + 2
                ' Up to version 20.11 the field is stored as a Boolean, so True gives Type 0 and
                ' False leaves Type at 1. Later versions store the integer itself.
                If MyVER <= 20.11 Then
                    Dim DGKN As Boolean = CBool(TMPSTR)
                    If DGKN = True Then Type = 0
                Else
                    Type = CInt(TMPSTR)
                End If

            End If

            If MyVER >= 8.172 Then
                TMPSTR = GetTextToChar(ToString, LOC, nSTMAXX, vbCrLf, True)
                CutOffAboveElevation = CBool(TMPSTR)
                LOC += TMPSTR.Length + 2
            Else
                CutOffAboveElevation = False
            End If

            If MyVER >= 12.22 Then
                ElasticityEquation = GetTextToCharNew(ToString, LOC, vbCrLf)
            Else
                ElasticityEquation = 0
            End If


            ' The final ElasticityEquation read does not add its length here, so the returned
            ' offset comes from GetTextToCharNew's handling of LOC.
            Return LOC

        End Function
        ''' <summary>
        ''' Appends one stage that duplicates the last one. For example, with an upper bound of 2,
        ''' index 3 is created as a copy of index 2.
        ''' </summary>
        Public Sub AddStage()
            Dim n1 As Integer = IsActive.GetUpperBound(0) + 1
            ReDim Preserve IsActive(n1), Z(n1), Px(n1), Pz(n1)
            Dim i1 As Integer
            i1 = n1 - 1
            IsActive(n1) = IsActive(i1)
            Z(n1) = Z(i1)
            Px(n1) = Px(i1)
            Pz(n1) = Pz(i1)
        End Sub
        ''' <summary>
        ''' Removes stage MyN, where nST is the current upper bound. With nST=4 and MyN=1, entries
        ''' 2..4 shift down to 1..3 and the arrays are trimmed to 0..3. When MyN equals nST only a
        ''' trim happens. If the sole stage 0 is targeted, or MyN is greater than nST, nothing
        ''' changes.
        ''' </summary>
        Public Sub Delete_Stage(ByVal MyN As Integer, ByVal nST As Integer)
            Dim i As Integer
            Dim i1 As Integer
            If MyN < nST Then
                For i = MyN To nST - 1
                    i1 = i + 1
                    IsActive(i) = IsActive(i1)
                    Px(i) = Px(i1)
                    Pz(i) = Pz(i1)
                    Z(i) = Z(i1)
                Next
                i = nST - 1
                ReDim Preserve IsActive(i), Px(i), Pz(i), Z(i)
            ElseIf MyN = nST And nST > 0 Then
                i = nST - 1
                ReDim Preserve IsActive(i), Px(i), Pz(i), Z(i)
            End If
        End Sub
        ''' <summary>
        ''' Overwrites stage MyN2 with stage MyN1's values; both indices must lie within the arrays.
        ''' </summary>
        Public Sub CopyStage(ByVal MyN1 As Integer, ByVal MyN2 As Integer)
            Dim i1 As Integer = MyN1
            Dim i As Integer = MyN2
            IsActive(i) = IsActive(i1)
            Px(i) = Px(i1)
            Pz(i) = Pz(i1)
            Z(i) = Z(i1)

        End Sub
        ''' <summary>
        ''' Applies Delete_Stage to every load in the list. NST is passed through unchanged, so the
        ''' caller adjusts its own stage count.
        ''' </summary>
        Public Shared Sub Delete_Stage_LineLoads(ByRef L As List(Of LineLoad), ByVal MyN As Integer, ByRef NST As Integer)

            For Each Rslt As LineLoad In L
                Rslt.Delete_Stage(MyN, NST)
            Next

        End Sub
        Public Shared Sub CopyStage_LineLoads(ByRef L As List(Of LineLoad), ByVal MyN1 As Integer, ByVal MyN2 As Integer)

            For Each Rslt As LineLoad In L
                Rslt.CopyStage(MyN1, MyN2)
            Next

        End Sub
        ''' <summary>
        ''' Shifts the load by DX horizontally and by DZ at every stage. The loop bound comes from
        ''' Pz, so Z must be at least as long.
        ''' </summary>
        Public Sub Move(DX As Double, DZ As Double)
            Dim i As Integer
            Dim nSTMAX As Integer = Pz.GetUpperBound(0)

            X += DX
            For i = 0 To nSTMAX
                Z(i) += DZ
            Next
        End Sub
        ''' <summary>
        ''' Writes one LineLoad element carrying an ID attribute, with one child per field. Booleans
        ''' and numbers go through implicit string conversion. ReadXML matches these same element
        ''' names.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)


            w.WriteStartElement("LineLoad")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", name)
            WriteBooleanArrayToXM(w, "IsActive", IsActive, "All")
            w.WriteElementString("IsOnWall", IsOnWall)
            w.WriteElementString("IsSurface", IsSurface)
            w.WriteElementString("IsElastic", IsElastic)
            w.WriteElementString("KeepBehindWall", KeepBehindWall)
            w.WriteElementString("Xkeepback", Xkeepback)
            w.WriteElementString("X", X)
            WriteDoubleArrayToXM(w, "Z", Z, "Z")
            WriteDoubleArrayToXM(w, "Px", Px, "Px")
            WriteDoubleArrayToXM(w, "Pz", Pz, "Pz")
            w.WriteElementString("WallIndex", WallIndex)
            w.WriteElementString("Type", Type)
            w.WriteElementString("ElasticityEquation", ElasticityEquation)
            w.WriteElementString("CutOffAboveElevation", CutOffAboveElevation)

            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Assigns each child by element name, using implicit conversion from InnerText. Unknown
        ''' elements are ignored, and fields with no element keep their current values.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)


            For Each xn As System.Xml.XmlNode In wn
                Select Case xn.LocalName
                    Case "Name" : Me.name = xn.InnerText
                    Case "IsActive" : ReadBooleanArrayFromXML(xn, IsActive)
                    Case "IsOnWall" : Me.IsOnWall = xn.InnerText
                    Case "IsSurface" : Me.IsSurface = xn.InnerText
                    Case "IsElastic" : Me.IsElastic = xn.InnerText
                    Case "KeepBehindWall" : Me.KeepBehindWall = xn.InnerText
                    Case "Xkeepback" : Me.Xkeepback = xn.InnerText
                    Case "X" : Me.X = xn.InnerText
                    Case "Z" : ReadDoubleArrayFromXML(xn, Z)
                    Case "Px" : ReadDoubleArrayFromXML(xn, Px)
                    Case "Pz" : ReadDoubleArrayFromXML(xn, Pz)
                    Case "WallIndex" : Me.WallIndex = xn.InnerText
                    Case "Type" : Me.Type = xn.InnerText
                    Case "ElasticityEquation" : ElasticityEquation = xn.InnerText
                    Case "CutOffAboveElevation" : CutOffAboveElevation = xn.InnerText

                End Select
            Next

        End Sub
        ''' <summary>
        ''' Wraps all loads under a GENNAME element and numbers their IDs 0, 1, 2, and so on in list
        ''' order.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As System.Xml.XmlWriter, ByRef LL As List(Of LineLoad), ByRef GENNAME As String)
            Dim i As Integer = -1
            w.WriteStartElement(GENNAME)
            For Each ll0 In LL
                i += 1
                ll0.WriteToXML(w, i)
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Replaces the list contents with one new LineLoad per "LineLoad" child; other child
        ''' elements are skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As System.Xml.XmlNodeList, ByRef LL As List(Of LineLoad))
            LL.Clear()
            For Each xn As System.Xml.XmlNode In wn
                Select Case xn.LocalName
                    Case "LineLoad"
                        Dim ll0 As New LineLoad
                        ll0.ReadXML(xn.ChildNodes)
                        LL.Add(ll0)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Sets every stage array to upper bound MyN, preserving existing entries; any added
        ''' entries start as False or 0.
        ''' </summary>
        Public Sub RedimStages(ByRef MyN As Integer)
            ReDim Preserve IsActive(MyN), Z(MyN), Px(MyN), Pz(MyN)
        End Sub
    End Class


End Module
End Namespace
