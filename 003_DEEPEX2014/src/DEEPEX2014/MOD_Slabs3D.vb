' Defines Slab3D, a staged slab item of the 3D project. It holds a per-stage activity array, the
' indices that tie it to slab types, design sections, supports, perimeters and surfaces, and child
' lists of cuts and loads. Elevations come either from a design section support or from a user Z
' shifted by the alignment and by the slab thickness looked up through SL_Index. The stage array
' is kept in step with the project's stages through AddStage, InsertStage and DeleteStage.
' Instances are persisted through WriteToXML/ReadXML, read from the delimited text format by
' StringToSlab3D, and duplicated by Copy.
Namespace DEEPEX2014
Public Module MOD_Slabs3D

    ''' <summary>
    ''' Removes the item at index n; an out-of-range index raises an error that the empty Catch
    ''' absorbs, leaving the list unchanged.
    ''' </summary>
    Sub Delete_Slab3D(ByRef A3D As List(Of Slab3D), ByRef n As Integer)
        Try
            A3D.RemoveAt(n)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Elevation methods need SL_Index to point into P3.Slabs for the thickness H, and Type decides
    ''' whether PER_Index or the surface's iPER gives the drawn perimeter.
    ''' </summary>
    Public Class Slab3D
        Public Name As String
        Public Tag As String
        ''' <summary>
        ''' Compared against SlabType.Perimeter and SlabType.Surface; any other value makes
        ''' ReturnDrawPerimeter return Nothing and DrawPlan draw no outline.
        ''' </summary>
        Public Type As Integer
        Public SL_Index As Integer
        Public DS_Index As Integer
        Public SUR_Index As Integer
        Public PER_Index As Integer
        Public SP_Index As Integer
        Public ACT_SUR As Boolean
        Public UserZ As Boolean
        Public Z As Double
        Public RelateToDS As Boolean
        Public AutoSupZ As Boolean
        Public Allign As Integer = 1    ' 0=none (Z+Zoff),1=top,2=center,3=bottom
        Public Zoff As Double       'offset from Z allignment (m)

        Public UserActive As Boolean
        ''' <summary>
        ''' One flag per construction stage, indexed by stage number; when it is Nothing,
        ''' GetActiveState treats every stage as active.
        ''' </summary>
        Public IsActive() As Boolean
        Public IsBaseSlab As Boolean


        Public ConnectionType As Integer = 0
        Public ConnectionPartial As Double = 1 '0-1 =  ConnectionType = 2 only
        Public Const ConnectionType_Pinned As Integer = 0
        Public Const ConnectionType_Fixed As Integer = 1
        Public Const ConnectionType_Partial As Integer = 2
        Public Const ConnectionType_NotConnected As Integer = 3

        Public VerticalConnection As Integer = 0
        Public Const VerticalConnectionFixed As Integer = 0
        Public Const VerticalConnectionfree As Integer = 1

        ''' <summary>
        ''' Written to and read from XML and copied, but not otherwise used by the methods here.
        ''' </summary>
        Public SealAfterStage As Integer = -1

        Public Cuts As New List(Of SectionForExtraction)      'if cut is present then in draw 3D & plan draw the cut perimeter
        Public MyAreaLoads As New List(Of WallAreaLoad3D)
        Public MyLoadGroups As New List(Of LoadGroup)
        Public MyLinearLoads As New List(Of LinearLoad)


        Public ModelAsVolumeElement As Boolean = False


        Sub New()
        End Sub

        ''' <summary>
        ''' Name and Tag start as a single space; with OptionSetTag the project counter is passed
        ''' ByRef, so SetTag's increment is written back to P3.
        ''' </summary>
        Sub New(ByVal OptionSetTag As Boolean, ByRef P3 As Project3D_Deep)
            Name = " " : Tag = " "
            If OptionSetTag Then
                SetTag(P3.CounterNextSlab3D)
            End If
        End Sub
        ''' <summary>
        ''' For example, a counter of 7 gives the tag "SLAB3DD_7" and leaves the counter at 8, so
        ''' each tagged slab gets a distinct suffix.
        ''' </summary>
        Sub SetTag(ByRef NextTag As Integer)
            Tag = "SLAB3DD_" & NextTag : NextTag += 1
        End Sub
        ''' <summary>
        ''' Stages past the last stored entry repeat the last entry: with an upper bound of 3, stage
        ''' 7 returns IsActive(3). Because MyN is ByRef, the clamped value is also written back to
        ''' the caller's variable.
        ''' </summary>
        Function GetActiveState(ByRef MyN As Integer) As Boolean
            If Me.IsActive Is Nothing Then Return True
            Dim nMAX As Integer = IsActive.GetUpperBound(0)
            MyN = Math.Min(MyN, nMAX)
            Return IsActive(MyN)
        End Function
        Public Function GetFirstActiveStage(ByRef nMAX As Integer) As Integer
            Dim ST As Integer
            For ST = 0 To nMAX
                ' The extra parentheses around ST pass a copy, so the clamping in GetActiveState
                ' cannot alter the loop counter.
                If GetActiveState((ST)) = True Then GetFirstActiveStage = ST : Exit Function
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Finds the first inactive stage after the slab first becomes active. For {F,T,T,F} with
        ''' nMAX 5, the first active stage is 1 and the result is 3. For {F,T} the clamped stages
        ''' 2..5 stay True, so the result is -1.
        ''' </summary>
        Function GetFirstDeactivatedStage(ByRef nMAX As Integer) As Integer
            Dim firstActive As Integer = GetFirstActiveStage(nMAX)
            If firstActive < 0 Then Return -1
            Dim ST As Integer
            For ST = firstActive To nMAX
                If GetActiveState((ST)) = False Then Return ST
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Sets stages iST1..iST2 to val, growing the array first when the range reaches past its
        ''' end. If IsActive is Nothing, both Try blocks absorb the resulting errors and nothing is
        ''' set.
        ''' </summary>
        Sub SetActiveState(ByRef iST1 As Integer, ByRef iST2 As Integer, ByRef val As Boolean)
            Dim i As Integer
            Try
                'check length
                Dim nMAX As Integer = IsActive.GetUpperBound(0)
                ' New entries copy the old last state: {T,F} grown to bound 4 becomes {T,F,F,F,F}
                ' before the range is overwritten.
                If nMAX < Math.Max(iST1, iST2) Then
                    'val must be at least equal to iST1
                    Dim newMax = Math.Max(iST1, iST2)
                    ReDim Preserve Me.IsActive(newMax)
                    Dim j As Integer
                    If nMAX >= 0 Then
                        For j = nMAX To newMax
                            Me.IsActive(j) = IsActive(nMAX)
                        Next
                    End If
                End If
            Catch ex As Exception
            End Try
            ' A separate Try lets the range assignment run even if the resize step failed.
            Try
                For i = iST1 To iST2
                    Me.IsActive(i) = val
                Next
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Each slab is written as a "Slab3D" element whose ID is its zero-based list position.
        ''' </summary>
        Shared Sub WriteXMLlist(ByRef wn As Xml.XmlWriter, ByRef GENNAME As String, ByRef L As List(Of Slab3D))
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", "list")
            Dim n As Integer = -1
            For Each s In L
                n += 1
                s.WriteToXML(wn, "Slab3D", CStr(n))
            Next
            wn.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Clears the list first, so the result holds only slabs read from these nodes; nodes with
        ''' other names are skipped.
        ''' </summary>
        Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of Slab3D))
            L.Clear()
            For Each xmlNode As Xml.XmlNode In wn
                Select Case xmlNode.LocalName
                    Case "Slab3D"
                        Dim s = New Slab3D
                        s.ReadXML(xmlNode.ChildNodes)
                        L.Add(s)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Elements are written by name, and ReadXML matches them by name, so their order does not
        ''' matter for reading back. Child lists that are Nothing are left out entirely.
        ''' </summary>
        Sub WriteToXML(ByRef wn As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            wn.WriteStartElement(GENNAME) : wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("Name", Name)
            wn.WriteElementString("Tag", Tag)
            wn.WriteElementString("Type", CStr(Type))
            wn.WriteElementString("SL_Index", CStr(Me.SL_Index))
            wn.WriteElementString("DS_Index", CStr(Me.DS_Index))
            wn.WriteElementString("SUR_Index", CStr(Me.SUR_Index))
            wn.WriteElementString("PER_Index", CStr(Me.PER_Index))
            wn.WriteElementString("SP_Index", CStr(Me.SP_Index))
            wn.WriteElementString("ACT_SUR", CStr(Me.ACT_SUR))
            wn.WriteElementString("UserZ", CStr(Me.UserZ))
            ' CStr formats numbers with the current culture, and ReadXML parses them back with
            ' CDbl/CInt in the same way, so a round trip assumes the same culture settings.
            wn.WriteElementString("Z", CStr(Me.Z))
            wn.WriteElementString("RelateToDS", CStr(Me.RelateToDS))
            wn.WriteElementString("AutoSupZ", CStr(Me.AutoSupZ))
            wn.WriteElementString("Allign", CStr(Me.Allign))
            wn.WriteElementString("Zoff", CStr(Me.Zoff))



            wn.WriteElementString("UserActive", CStr(Me.UserActive))
            WriteBooleanArrayToXM(wn, "IsActive", Me.IsActive, "array")
            wn.WriteElementString("IsBaseSlab", CStr(Me.IsBaseSlab))
            wn.WriteElementString("ConnectionType", CStr(Me.ConnectionType))
            wn.WriteElementString("ConnectionPartial", CStr(Me.ConnectionPartial))

            wn.WriteElementString("SealAfterStage", CStr(Me.SealAfterStage))
            wn.WriteElementString("VerticalConnection", CStr(Me.VerticalConnection))
            wn.WriteElementString("ModelAsVolumeElement", CStr(Me.ModelAsVolumeElement))
            ' Each child list is handed to its own type's WriteXMLlist under a fixed element name
            ' that ReadXML looks for.
            If Cuts IsNot Nothing Then SectionForExtraction.WriteXMLlist(wn, Cuts, "Cuts")

            If MyAreaLoads IsNot Nothing Then WallAreaLoad3D.WriteXMLlist(wn, "MyAreaLoads", MyAreaLoads)

            If MyLinearLoads IsNot Nothing Then LinearLoad.WriteXMLlist(wn, "MyLinearLoads", MyLinearLoads)
            If MyLoadGroups IsNot Nothing Then LoadGroup.WriteXMLlist(wn, "MyLoadGroups", MyLoadGroups)

            wn.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Fields with no matching element keep their current values, so a new Slab3D keeps its
        ''' initializers (Allign 1, SealAfterStage -1 and so on).
        ''' </summary>
        Sub ReadXML(ByRef wn As Xml.XmlNodeList)

            For Each XmlItem1 As Xml.XmlNode In wn
                Select Case XmlItem1.LocalName
                    Case "Name" : Name = XmlItem1.InnerText
                    Case "Tag" : Tag = XmlItem1.InnerText
                    Case "Type" : Type = CInt(XmlItem1.InnerText)
                    Case "SL_Index" : SL_Index = CInt(XmlItem1.InnerText)
                    Case "DS_Index" : DS_Index = CInt(XmlItem1.InnerText)
                    Case "SUR_Index" : SUR_Index = CInt(XmlItem1.InnerText)
                    Case "PER_Index" : PER_Index = CInt(XmlItem1.InnerText)
                    Case "SP_Index" : SP_Index = CInt(XmlItem1.InnerText)
                    Case "ACT_SUR" : ACT_SUR = CBool(XmlItem1.InnerText)
                    Case "UserZ" : UserZ = CBool(XmlItem1.InnerText)
                    Case "Z" : Z = CDbl(XmlItem1.InnerText)
                    Case "RelateToDS" : RelateToDS = CBool(XmlItem1.InnerText)
                    Case "AutoSupZ" : AutoSupZ = CBool(XmlItem1.InnerText)
                    Case "Allign" : Allign = CInt(XmlItem1.InnerText)
                    Case "Zoff" : Zoff = CDbl(XmlItem1.InnerText)
                    Case "UserActive" : UserActive = CBool(XmlItem1.InnerText)
                    ' The IsActive array is rebuilt by the shared helper from the element's
                    ' content, and is passed ByRef so it can be replaced.
                    Case "IsActive" : ReadBooleanArrayFromXML(XmlItem1, IsActive)
                    Case "IsBaseSlab" : IsBaseSlab = CBool(XmlItem1.InnerText)
                    Case "ConnectionType" : ConnectionType = CInt(XmlItem1.InnerText)
                    Case "ConnectionPartial" : ConnectionPartial = CDbl(XmlItem1.InnerText)

                    Case "SealAfterStage" : SealAfterStage = CInt(XmlItem1.InnerText)
                    Case "VerticalConnection" : VerticalConnection = CInt(XmlItem1.InnerText)
                    Case "Cuts" : SectionForExtraction.ReadXMLlist(XmlItem1.ChildNodes, Cuts)

                    Case "MyAreaLoads" : WallAreaLoad3D.ReadXMLlist(XmlItem1.ChildNodes, MyAreaLoads)
                    Case "ModelAsVolumeElement" : ModelAsVolumeElement = CBool(XmlItem1.InnerText)

                    Case "MyLinearLoads" : LinearLoad.ReadXMLlist(XmlItem1.ChildNodes, MyLinearLoads)
                    Case "MyLoadGroups" : LoadGroup.ReadXMLlist(XmlItem1.ChildNodes, MyLoadGroups)

                End Select
            Next
        End Sub

        ''' <summary>
        ''' Copies into A2; the tag is copied only with OptionCopyTag, otherwise A2 keeps its own
        ''' tag.
        ''' </summary>
        Sub Copy(ByRef A2 As Slab3D, ByRef OptionCopyTag As Boolean)

            A2.Name = Name
            If OptionCopyTag Then A2.Tag = Tag
            Dim upb As Integer
            ' GetUpperBound on a Nothing array throws, and the Catch maps that case to -1, the
            ' same bound an empty array reports.
            Try
                upb = IsActive.GetUpperBound(0)
            Catch ex As Exception
                upb = -1
            End Try

            ' ReDim Preserve gives A2 its own array, so changing the copy's stage flags does not
            ' touch this slab.
            If upb >= 0 Then
                ReDim Preserve A2.IsActive(upb)
                Dim i As Integer
                For i = 0 To upb
                    A2.IsActive(i) = Me.IsActive(i)
                Next
            Else
                Try
                    A2.IsActive = Nothing
                Catch ex As Exception
                    'do nothing
                End Try
            End If

            A2.Type = Type

            A2.SL_Index = SL_Index
            A2.DS_Index = DS_Index
            A2.SUR_Index = SUR_Index
            A2.PER_Index = PER_Index
            A2.SP_Index = SP_Index
            A2.ACT_SUR = ACT_SUR
            A2.UserZ = UserZ
            A2.Z = Z
            A2.RelateToDS = RelateToDS
            A2.AutoSupZ = AutoSupZ
            A2.Allign = Allign
            A2.Zoff = Zoff
            A2.UserActive = UserActive
            A2.IsBaseSlab = IsBaseSlab
            A2.ConnectionPartial = ConnectionPartial
            A2.ConnectionType = ConnectionType

            A2.SealAfterStage = SealAfterStage
            A2.VerticalConnection = VerticalConnection

            ' The child lists are rebuilt through each type's CloneList rather than assigned, so
            ' A2 does not share these List objects with the source.
            A2.Cuts = SectionForExtraction.CloneList(Cuts)
            A2.MyAreaLoads = WallAreaLoad3D.CloneList(MyAreaLoads)

            A2.ModelAsVolumeElement = ModelAsVolumeElement

            A2.MyLinearLoads = LinearLoad.CloneList(MyLinearLoads)
            A2.MyLoadGroups = LoadGroup.CloneList(MyLoadGroups)

        End Sub

        ''' <summary>
        ''' Draws the outline for the current Project3D.StageNumber, with cut outlines drawn over
        ''' it. Any exception, such as a stage index beyond IsActive or a bad perimeter index,
        ''' silently ends the drawing.
        ''' </summary>
        Sub DrawPlan(ByRef g As Graphics, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef PER As List(Of Perimeter3D), ByRef SUR3D As List(Of Surface3D), ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef SCLP As Double)
            Try
                Dim cl As Color = Color.LightGray
                Dim n As Integer = Project3D.StageNumber
                ' An inactive slab keeps its light gray color with alpha 100, so it appears faded
                ' rather than hidden.
                If IsActive(n) = False Then
                    cl = Color.FromArgb(100, cl)
                End If
                Select Case Type
                    Case SlabType.Perimeter
                        PER(PER_Index).DrawPlan(g, NN, NV, MyG, MyI, Xo, Yo, SCLP, cl, 0.0)
                    Case SlabType.Surface
                        ' Surface-type slabs draw the perimeter that their surface refers to
                        ' through iPER.
                        Dim MyPER As Perimeter3D = PER(SUR3D(SUR_Index).iPER)
                        MyPER.DrawPlan(g, NN, NV, MyG, MyI, Xo, Yo, SCLP, cl, 0.0)
                End Select

                ' Only cuts whose outer item is active at this stage are drawn, with a black pen
                ' and white fill over the slab.
                For Each a In Cuts
                    If a.outer.ReturnItemStageCondition(n).ReturnIsActiveState(False) Then
                        ProjectPlanDraw.DrawPerimeterLined3Dplan(a.outer.PER, Pens.Black, Brushes.White, g, MyG, Xo, Yo)
                    End If
                Next

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Uses the same Type-based choice of perimeter as DrawPlan, but resolves it from P3; other
        ''' types, or an index error, give Nothing.
        ''' </summary>
        Function ReturnDrawPerimeter(ByRef P3 As Project3D_Deep) As Perimeter3D
            Try
                Select Case Type
                    Case SlabType.Perimeter
                        Return P3.Perimeters3D(PER_Index)
                    Case SlabType.Surface
                        Return P3.Perimeters3D(P3.Surfaces3D(SUR_Index).iPER)
                    Case Else
                        Rem do nothing
                End Select
            Catch ex As Exception

            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' ExtendToNstages is an Integer tested as a condition, so any nonzero value turns the
        ''' extension on.
        ''' </summary>
        Function ReturnListOfActiveStages(Optional ByVal ExtendToNstages As Integer = 0, Optional ByVal Nstages As Integer = 0) As List(Of Integer)
            Dim L As New List(Of Integer)
            If IsActive Is Nothing Then Return L
            For n = 0 To IsActive.GetUpperBound(0)
                If IsActive(n) Then L.Add(n)
            Next
            'now extend to stages
            If ExtendToNstages Then
                ' For {F,T,T} with extension on and Nstages 5, the list {1,2} grows to
                ' {1,2,3,4,5}, because the active last stage is taken to continue up to Nstages
                ' inclusive.
                Dim imax As Integer = IsActive.GetUpperBound(0)
                If IsActive(imax) And Nstages > imax Then
                    For i = imax + 1 To Nstages
                        L.Add(i)
                    Next
                End If
            End If

            Return L
        End Function

        ''' <summary>
        ''' Parses one slab from the delimited text starting at position n and leaves n just past
        ''' the data read. Values are assigned from strings through VB's implicit conversions. A
        ''' field with no following delimiter makes IndexOf return -1, and Substring then throws.
        ''' </summary>
        Sub StringToSlab3D(ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double)
            Dim nx As Integer
            ' Each field runs up to the next DIVS, and n skips the word plus one delimiter: with
            ' "Slab;2;..." and ";" at n 0, nx is 4, wrd is "Slab" and n becomes 5.
            nx = e.IndexOf(DIVS, n)
            Dim wrd As String
            wrd = e.Substring(n, nx - n)
            Name = wrd
            n = n + wrd.Length + 1
            nx = e.IndexOf(DIVS, n)
            wrd = e.Substring(n, nx - n)
            Me.DS_Index = wrd
            n = n + wrd.Length + 1
            nx = e.IndexOf(DIVS, n)
            wrd = e.Substring(n, nx - n)
            Me.SL_Index = wrd
            n = n + wrd.Length + 1
            nx = e.IndexOf(DIVS, n)
            wrd = e.Substring(n, nx - n)
            Me.PER_Index = wrd
            n = n + wrd.Length + 1
            nx = e.IndexOf(DIVS, n)
            wrd = e.Substring(n, nx - n)
            Me.ACT_SUR = wrd
            n = n + wrd.Length + 1
            nx = e.IndexOf(DIVS, n)
            wrd = e.Substring(n, nx - n)
            Me.Allign = wrd
            n = n + wrd.Length + 1
            nx = e.IndexOf(DIVS, n)
            wrd = e.Substring(n, nx - n)
            Me.AutoSupZ = wrd
            n = n + wrd.Length + 1
            nx = e.IndexOf(DIVS, n)
            wrd = e.Substring(n, nx - n)
            Me.RelateToDS = wrd
            n = n + wrd.Length + 1
            nx = e.IndexOf(DIVS, n)
            wrd = e.Substring(n, nx - n)
            Me.SUR_Index = wrd
            n = n + wrd.Length + 1
            nx = e.IndexOf(DIVS, n)
            wrd = e.Substring(n, nx - n)
            Me.Type = wrd
            n = n + wrd.Length + 1
            nx = e.IndexOf(DIVS, n)
            wrd = e.Substring(n, nx - n)
            Me.UserZ = wrd
            n = n + wrd.Length + 1
            nx = e.IndexOf(DIVS, n)
            wrd = e.Substring(n, nx - n)
            Me.Z = wrd
            n = n + wrd.Length + 1
            ' Zoff ends the first line, so it is bounded by CR LF and n advances by two
            ' characters.
            nx = e.IndexOf(Chr(13) & Chr(10), n)
            wrd = e.Substring(n, nx - n)
            Me.Zoff = wrd
            n = n + wrd.Length + 2
            ' Files of version 8.067 or later carry a second line with SP_Index and UserActive;
            ' older files get 0 for both.
            If MyVER >= 8.067 Then
                nx = e.IndexOf(DIVS, n)
                wrd = e.Substring(n, nx - n)
                Me.SP_Index = wrd
                n = n + wrd.Length + 1
                nx = e.IndexOf(Chr(13) & Chr(10), n)
                wrd = e.Substring(n, nx - n)
                Me.UserActive = wrd
                n = n + wrd.Length + 2
            Else
                Me.SP_Index = 0
                Me.UserActive = 0
            End If

            Dim nN As Integer
            nx = e.IndexOf(Chr(13) & Chr(10), n)
            wrd = e.Substring(n, nx - n)
            nN = wrd
            n = n + wrd.Length + 2
            ' The count line holds the upper bound, so nN 3 is followed by four flag lines; a
            ' negative count leaves a single stage set to False.
            If nN >= 0 Then
                ReDim IsActive(nN)
                For i = 0 To nN
                    nx = e.IndexOf(Chr(13) & Chr(10), n)
                    wrd = e.Substring(n, nx - n)
                    IsActive(i) = wrd
                    n = n + wrd.Length + 2
                Next
            Else
                ReDim IsActive(0)
            End If

            ' Files from version 18.12 carry the tag text up to the next CR; older files get a
            ' fresh tag from the project counter.
            If MyVER >= 18.12 Then
                Me.Tag = ModMain.GetTextToCharNew(e, n, Chr(13))
            Else
                Project3D.SetNextSlab3DTag(Me, Project3D.CounterNextSlab3D)
            End If


        End Sub

        ''' <summary>
        ''' Uses the thickness of P3.Slabs(SL_Index) scaled by ConvDX. A DS_Index past the design
        ''' sections returns the raw Z. Otherwise the result comes either from a support elevation
        ''' or from the user Z and alignment, and is 0 when neither RelateToDS nor UserZ applies.
        ''' </summary>
        Function GetTopElevation(ByRef SUR As List(Of Surface3D), ByRef DS() As DesignSection, ByRef P3 As Project3D_Deep) As Double
            Dim MyPerimeter As Integer
            Dim MyCONV As Double = P3.GeneralInfo.ConvDX
            Select Case Type
                Case SlabType.Perimeter
                    MyPerimeter = PER_Index
                Case SlabType.Surface
                    MyPerimeter = SUR(SUR_Index).iPER
            End Select

            Dim MyH As Double = P3.Slabs(SL_Index).H * MyCONV
            Dim n As Integer = DS_Index
            Dim Nsp As Integer = SP_Index
            ' Returns before DS(n) is indexed, so a stale design section index does not throw
            ' here.
            If n > DS.GetUpperBound(0) Then Return Z 'return default value
            ' The support index is clamped to the last support, so a slab tied to support 5 of a
            ' section with three supports uses support 2's Z.
            If RelateToDS And SP_Index >= 0 Then
                'adjust nSP given active state
                If DS(n).Supports IsNot Nothing Then
                    Nsp = Math.Min(Nsp, DS(n).Supports.Count - 1)
                    GetTopElevation = DS(n).Supports(Nsp).Z
                End If
            Else
                If UserZ Then
                    GetTopElevation = Z
                    ' Z marks the face named by Allign, and the top is derived from it: with Z
                    ' -3.0, H 0.4 and Allign 3 (bottom) the top is -2.6, and with Allign 2 it is
                    ' -2.8.
                    Select Case Allign
                        Case 0 ' none tall perimeters are used so to Z = top
                            GetTopElevation += Zoff
                        Case 1 '1-top
                            'do nothing
                        Case 2 '2-center
                            GetTopElevation += MyH / 2
                        Case 3 '3-bottom
                            GetTopElevation += MyH
                    End Select
                End If
            End If
        End Function

        ''' <summary>
        ''' Continuing that example, a top of -2.6 less the 0.4 thickness gives -3.0.
        ''' </summary>
        Function GetBottomElevation(ByRef SUR As List(Of Surface3D), ByRef DS() As DesignSection, ByRef P3 As Project3D_Deep) As Double
            Dim Zt As Double = GetTopElevation(SUR, DS, P3)
            Dim MyCONV As Double = P3.GeneralInfo.ConvDX
            Dim IH As Double = P3.Slabs(SL_Index).H * MyCONV
            Zt -= IH
            Return Zt
        End Function

        ''' <summary>
        ''' Uses the project's own design sections; the result equals the top less half the
        ''' thickness.
        ''' </summary>
        Function GetCenterElevation(ByRef SUR As List(Of Surface3D), ByRef P3 As Project3D_Deep) As Double
            Dim Zt As Double = GetTopElevation(SUR, P3.DesignSections, P3)
            Dim ZB As Double = GetBottomElevation(SUR, P3.DesignSections, P3)
            Return (ZB + Zt) / 2
        End Function

        ''' <summary>
        ''' Keeps slabs consistent after design section nDES is deleted. A slab on nDES moves to the
        ''' index returned by GetMyDSparent when that differs from nDES, and is deleted otherwise.
        ''' Slabs on later sections shift down by one, so 4 becomes 3 when 2 is deleted.
        ''' </summary>
        Shared Sub RemoveOrMatchDSitemsForDeletedDS(ByRef nDES As Integer, ByRef S3 As List(Of Slab3D), ByRef DS() As DesignSection)
            'this relates to auto step maker in deleting from DS with no steps
            Dim nInDS As Integer = GetMyDSparent(DS, nDES)
            ' Iterates backwards so that RemoveAt does not shift slabs that are still to be
            ' visited.
            For iSL As Integer = S3.Count - 1 To 0 Step -1
                Dim SL As Slab3D = S3(iSL)
                If SL.DS_Index = nDES Then
                    If nInDS <> nDES Then
                        SL.DS_Index = nInDS
                    Else
                        S3.RemoveAt(iSL)
                    End If
                ElseIf SL.DS_Index > nDES Then
                    SL.DS_Index -= 1
                End If
            Next
        End Sub

        ''' <summary>
        ''' Measures the perimeter at PER_Index whatever the Type. It returns 0 when PER_Index is
        ''' negative or the lookup fails.
        ''' </summary>
        Function GetArea(ByRef P3 As Project3D_Deep) As Double
            '1 gets relevant perimeter
            Try
                If PER_Index >= 0 Then
                    Dim Pm As Perimeter3D = P3.Perimeters3D(PER_Index)
                    GetArea = Pm.ReturnArea(P3.NODES, P3.NODES_VAR, 0.0)
                End If
            Catch ex As Exception
            End Try

        End Function

        ''' <summary>
        ''' Plan area times the thickness H scaled by ConvDX: an area of 20 with H 0.4 and ConvDX 1
        ''' gives 8.
        ''' </summary>
        Function GetVolume(ByRef P3 As Project3D_Deep) As Double
            Try
                If PER_Index >= 0 Then
                    Dim Pm As Perimeter3D = P3.Perimeters3D(PER_Index)
                    GetVolume = Pm.ReturnArea(P3.NODES, P3.NODES_VAR, 0.0)
                End If
                GetVolume *= P3.Slabs(SL_Index).H * P3.GeneralInfo.ConvDX
            Catch ex As Exception
            End Try

        End Function

        ''' <summary>
        ''' Collects slabs active at stage MyN that overlap a wall segment running down from
        ''' ItemCoord.Z for a length Lwall, and records elevations in ELS. With CheckExistEL set,
        ''' only new elevations are added to ELS and no slab is returned.
        ''' </summary>
        Shared Function ReturnListOfAttachedSlabsToWallSegment(ByRef MyN As Integer, ByRef L As List(Of Slab3D), ByRef ItemCoord As NODE, ByVal andRadWall As Double, ByRef Lwall As Double, _
                                                               ByRef CheckExistEL As Boolean, ByRef ELS As List(Of Double), ByRef P3 As Project3D_Deep) As List(Of Slab3D)
            Dim ls As New List(Of Slab3D)
            Dim dS As Double = 0.25
            Dim np1, np2 As New NODE(False) 'for checkin within perimiter
            np1 = ItemCoord.Clone(False) : np2 = ItemCoord.Clone(False)
            Dim [and] As Double

            ' Two probe points sit 0.25 on either side of the wall, perpendicular to its
            ' direction, so a slab that lies on either side counts as attached.
            [and] = andRadWall - (90 * Math.PI / 180)
            Mod_Math.OffSetNode(np1, dS, [and], 0.0)
            [and] = andRadWall + (90 * Math.PI / 180)
            Mod_Math.OffSetNode(np2, dS, [and], 0.0)
            For Each s In L

                If s.ReturnActive(MyN) Then

                    'get top and bottom of self
                    Dim TOP, BOT As Double
                    TOP = s.GetTopElevation(P3.Surfaces3D, P3.DesignSections, P3)
                    BOT = s.GetBottomElevation(P3.Surfaces3D, P3.DesignSections, P3)

                    ' Tests vertical overlap: a wall from 0 down to -10 overlaps a slab spanning
                    ' -3.0 to -2.6.
                    If (BOT <= ItemCoord.Z) And (TOP >= ItemCoord.Z - Lwall) Then
                        'check wall segment is under the slab
                        'if within the perimeter
                        Select Case s.Type
                            Case SlabType.Perimeter
                                Dim iPr As Integer = s.PER_Index
                                Dim Pm As Perimeter3D = P3.Perimeters3D(iPr)
                                Dim BL_State As Boolean = False
                                ' Only Perimeter-type slabs are tested against the probe points;
                                ' Surface-type slabs add nothing.
                                If Pm.PointIsWithinPerimeter(P3.NODES, P3.NODES_VAR, np1.X, np1.Y) Then
                                    BL_State = True
                                ElseIf Pm.PointIsWithinPerimeter(P3.NODES, P3.NODES_VAR, np2.X, np2.Y) Then
                                    BL_State = True
                                End If
                                If BL_State Then
                                    ' The recorded elevation uses the slab's stored Z, not
                                    ' GetTopElevation, and is capped at the wall top.
                                    Dim Z As Double = Math.Min(s.Z, ItemCoord.Z)
                                    If CheckExistEL Then
                                        If ELS.Contains(Z) = False Then ELS.Add(Z)
                                    Else
                                        ELS.Add(Z)
                                        ls.Add(s)
                                    End If
                                End If

                            Case SlabType.Surface
                                'get elevation of slab at item position

                        End Select
                    End If
                End If
            Next
            Return ls
        End Function

        ''' <summary>
        ''' Clamps like GetActiveState, but into a local copy, so the caller's variable is
        ''' unchanged. It requires IsActive to be allocated.
        ''' </summary>
        Function ReturnActive(ByRef MyN As Integer) As Boolean
            Dim n As Integer = Math.Min(MyN, IsActive.GetUpperBound(0))
            Return IsActive(n)
        End Function

        ''' <summary>
        ''' Returns the first slab whose Tag equals ValTag, or Nothing when none matches.
        ''' </summary>
        Shared Function ReturnFromTag(ByRef ST3 As List(Of Slab3D), ByRef ValTag As String) As Slab3D
            For Each S In ST3
                If S.Tag = ValTag Then Return S
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Position of the first matching tag, or -1 when none matches.
        ''' </summary>
        Shared Function ReturnIndexFromTag(ByRef ST3 As List(Of Slab3D), ByRef ValTag As String) As Integer
            Dim n As Integer = -1
            For Each S In ST3
                n += 1
                If S.Tag = ValTag Then Return n
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Grows the array to upper bound nSTMAX, and the new stages inherit the last existing
        ''' state: {F,T} with nSTMAX 4 becomes {F,T,T,T,T}. A smaller nSTMAX truncates the array
        ''' instead, through ReDim Preserve.
        ''' </summary>
        Sub AddStage(ByRef nSTMAX As Integer)
            Dim iu As Integer = IsActive.GetUpperBound(0)
            ReDim Preserve IsActive(nSTMAX)
            If iu >= 0 Then
                For j = iu + 1 To nSTMAX
                    Me.IsActive(j) = IsActive(iu)
                Next
            End If
        End Sub


        ''' <summary>
        ''' Applies the per-slab AddStage to every slab, so all stage arrays reach the same length.
        ''' </summary>
        Shared Sub AddStage(ByRef nSTMAX As Integer, ByRef L As List(Of Slab3D))
            If L Is Nothing Then Exit Sub
            For Each A In L
                A.AddStage(nSTMAX)
            Next
        End Sub

        ''' <summary>
        ''' Keeps at least one stage entry, and ignores indices outside the array.
        ''' </summary>
        Sub DeleteStage(ByRef MyN As Integer)
            Dim nu As Integer = IsActive.GetUpperBound(0)
            If nu = 0 Then Exit Sub
            If MyN < 0 Or MyN > nu Then Exit Sub
            Array_RemoveItem(Me.IsActive, MyN)
        End Sub

        Shared Sub DeleteStage(ByRef MyN As Integer, ByRef L As List(Of Slab3D))
            If L Is Nothing Then Exit Sub
            For Each A In L
                A.DeleteStage(MyN)
            Next
        End Sub

        ''' <summary>
        ''' Runs the per-slab InsertStage on every slab in the list; a list of Nothing is ignored.
        ''' </summary>
        Shared Sub InsertStage(ByRef MyN As Integer, ByRef nSTMAX As Integer, ByRef L As List(Of Slab3D))
            If L Is Nothing Then Exit Sub
            For Each A In L
                A.InsertStage(MyN, nSTMAX)
            Next
        End Sub
        ''' <summary>
        ''' First grows the array to nSTMAX, then inserts at MyN with stage MyN's current state, so
        ''' the inserted stage takes the state of the stage at that position.
        ''' </summary>
        Sub InsertStage(ByRef MyN As Integer, ByRef nSTMAX As Integer)
            Dim nu As Integer = IsActive.GetUpperBound(0)
            If nu < nSTMAX Then
                For i = nu + 1 To nSTMAX
                    Me.AddStage(nSTMAX)
                Next
            End If
            Array_InsertPoint(Me.IsActive, IsActive(MyN), MyN)
        End Sub
        ''' <summary>
        ''' Z and Zoff are lengths and are scaled by the length factor u.L; area loads and cuts
        ''' convert their own values.
        ''' </summary>
        Sub ModifyUnits(ByRef u As UnitConversion, ByVal DoRound As Boolean)
            Z *= u.L
            Zoff *= u.L
            If MyAreaLoads IsNot Nothing Then
                For Each area In MyAreaLoads
                    area.ModifyUnits(u, DoRound)
                Next
            End If
            If Cuts IsNot Nothing Then
                For Each sc In Cuts
                    sc.ModifyUnits(u, DoRound)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Names the new group after the current count, so with two groups it is "LG3".
        ''' </summary>
        Public Sub AddLoadGroup()
            Dim lg As New LoadGroup
            Dim n As Integer = MyLoadGroups.Count
            Dim lst As String = "LG" & CStr(n + 1)
            lg.Name = lst
            MyLoadGroups.Add(lg)
        End Sub

        ''' <summary>
        ''' Searches only the stored entries with no stage limit or clamping; it returns -1 when the
        ''' array is Nothing or has no active stage.
        ''' </summary>
        Function GetFirstActive() As Integer

            If IsActive Is Nothing Then Return -1
            Dim nu As Integer = IsActive.GetUpperBound(0)
            For i = 0 To nu
                If IsActive(i) Then Return i
            Next
            Return -1
        End Function

    End Class


End Module
End Namespace
