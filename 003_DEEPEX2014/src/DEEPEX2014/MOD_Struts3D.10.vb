' Stores a strut's settings in XML and reads them back, decides whether the strut is active at a
' given stage, computes its axial stiffness and its depth below ground, and keeps a list of
' per-stage properties. WriteToXML and ReadXML pair up by element name, so any field added to one
' must be added to the other under the same name. StageProperties is kept in ascending order of
' stage number MyN by AddNewStageProperties, and GetStageProperties relies on that order when it
' looks for the nearest earlier stage. IsSameWithPrevious compares two stages through
' ReturnIsActive and IsPrestressed, and its shared overload merges the codes of a whole list of
' struts.
Imports System.Windows.Forms
Imports System.Math
Imports DEEPEX2014.MODstructures

Imports DEEPEX2014.MODused
Imports DEEPEX2014.MODnames
Imports DevExpress.XtraReports.Parameters


Namespace DEEPEX2014
Partial Module MOD_Struts3D
    Partial Public Class Strut3DD

        'For hydraulic strut:
        '0 = beam section, 
        '1 = hydraulic strut,
        '2 = timber rectangular section, 
        '3 = concrete rc beam

        'UserActive and IsActive() are repeated in beams/props/struts:

        'Calculated:


        Public Sub WriteToXML(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)

            ' Everything below is written inside one element named GENNAME, which carries the ID
            ' attribute; the WriteEndElement at the end closes it, so the two calls must stay
            ' paired.
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            wn.WriteElementString("Name", Name)      'can be the same as the name of the strut section: ""
            wn.WriteElementString("SP_Index", SP_Index)

            wn.WriteElementString("StrutSectionType", StrutSectionType)
            wn.WriteElementString("IsConcrete", IsConcrete)

            ' The hydraulic components are written as a nested list by their own class, and
            ' ReadXML hands the matching element back to that same class.
            HYDstrutComponent.WriteXMLlist(wn, "HYDstrutComponents", "list", HYDcomponents)

            wn.WriteElementString("N1", N1)
            wn.WriteElementString("UseWaleN1", UseWaleN1)    'if true then strut is attached to Wall/Wale instead of a node
            wn.WriteElementString("WL1_Index", WL1_Index)     'index up to DSG.Waces.Count-1
            wn.WriteElementString("OFFset1", OFFset1)        'for Walls and Wales

            wn.WriteElementString("N2", N2)
            wn.WriteElementString("UseWaleN2", UseWaleN2)    'if true then strut is attached to Wall/Wale instead of a node
            wn.WriteElementString("WL2_Index", WL2_Index)     'index up to DSG.WALE_LINEs.Count-1
            wn.WriteElementString("OFFset2", OFFset2)       'for Walls and Wales

            'UserActive and IsActive() are repeated in beams/props/struts:
            wn.WriteElementString("UserActive", UserActive)
            ' The per-stage flags are written as an array element, which ReadXML turns back into
            ' IsActive with MOD_XML.ReadBooleanArrayFromXML.
            MOD_XML.WriteBooleanArrayToXM(wn, "IsActive", IsActive, "array")  'if the excavation is active or not; is used if userActive=True (corresponds to as many time stages as the original BMs) 

            wn.WriteElementString("GenMultiple", GenMultiple)
            wn.WriteElementString("S", S)
            wn.WriteElementString("GENERALTYPE", GENERALTYPE) 'if the element is a beam, a node spring, a prestress or a strut (0=beam, 1=spring, 2=prestress, 3=stressstrut)
            wn.WriteElementString("AngleZ", AngleZ)        'angle inclination
            wn.WriteElementString("AngleXY", AngleXY)        'hor angle

            wn.WriteElementString("UseCustomL", UseCustomL)
            wn.WriteElementString("Luser", Luser)
            ' The support element is only written when MySupport exists, so a strut without one
            ' writes no MySupport element at all.
            If MySupport IsNot Nothing Then MySupport.WriteToXML(wn, "MySupport", "MySupport")

            StrutLengthPoint.WriteToXMLlist(wn, "LengthPTS", "list", LengthPTS)
            wn.WriteElementString("Tag", Tag)

            wn.WriteElementString("AttachedStartPlateTag", AttachedStartPlateTag)
            wn.WriteElementString("AttachedEndPlateTag", AttachedEndPlateTag)

            wn.WriteElementString("EndConnectionItemTag", EndConnectionItemTag)
            wn.WriteElementString("OffsetFromEnd", OffsetFromEnd)

            wn.WriteElementString("TimeLineActiveState", TimeLineActiveState)
            wn.WriteElementString("StartConnectionItemTag", StartConnectionItemTag)
            wn.WriteElementString("OffsetStartFromEnd", OffsetStartFromEnd)


            wn.WriteElementString("WL1_TAG", WL1_TAG)        'preferred tag name due to the Wale resort polygon
            wn.WriteElementString("WL2_TAG", WL2_TAG)        'preferred tag name due to the Wale resort polygon

            wn.WriteElementString("ConnectEndItemType", ConnectEndItemType)
            wn.WriteElementString("ConnectStartItemType", ConnectStartItemType)
            wn.WriteElementString("z1", z1)
            wn.WriteElementString("z2", z2)

            MOD_Supports.SupportStageProperties.WriteXMLlist(wn, "StageProperties", StageProperties)
            MOD_SupportElement.ElementConnector.WriteListXML(wn, MyConnect, "MyConnect")

            wn.WriteElementString("StartConnectionFixity", StartConnectionFixity)
            wn.WriteElementString("EndConnectionFixity", EndConnectionFixity)

            ' Closes the element opened with WriteStartElement at the top of this method.
            wn.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Matches each child node by its local name, so the order of elements does not matter.
        ''' Names it does not know are skipped, and a field whose element is missing keeps the value
        ''' it already had. Each value arrives as the node's text and is assigned straight to the
        ''' field.
        ''' </summary>
        Public Sub ReadXML(ByRef wn1 As System.Xml.XmlNodeList)
            For Each wn As System.Xml.XmlNode In wn1
                Select Case wn.LocalName
                    Case "Name" : Name = wn.InnerText
                    Case "SP_Index" : SP_Index = wn.InnerText
                    Case "StrutSectionType" : StrutSectionType = wn.InnerText
                    Case "IsConcrete" : IsConcrete = wn.InnerText
                    ' List-valued elements pass their child nodes to the element class's own
                    ' reader, which fills the existing list.
                    Case "HYDstrutComponents" : HYDstrutComponent.ReadXMLlist(wn.ChildNodes, HYDcomponents)
                    Case "N1" : N1 = wn.InnerText
                    Case "UseWaleN1" : UseWaleN1 = wn.InnerText
                    Case "WL1_Index" : WL1_Index = wn.InnerText
                    Case "OFFset1" : OFFset1 = wn.InnerText
                    Case "N2" : N2 = wn.InnerText
                    Case "UseWaleN2" : UseWaleN2 = wn.InnerText
                    Case "WL2_Index" : WL2_Index = wn.InnerText
                    Case "OFFset2" : OFFset2 = wn.InnerText
                    Case "UserActive" : UserActive = wn.InnerText
                    Case "IsActive" : MOD_XML.ReadBooleanArrayFromXML(wn, IsActive)
                    Case "GenMultiple" : GenMultiple = wn.InnerText
                    Case "S" : S = wn.InnerText
                    Case "GENERALTYPE" : GENERALTYPE = wn.InnerText
                    Case "AngleZ" : AngleZ = wn.InnerText
                    Case "AngleXY" : AngleXY = wn.InnerText
                    Case "UseCustomL" : UseCustomL = wn.InnerText
                    Case "Luser" : Luser = wn.InnerText

                    Case "MySupport"
                        ' A support object is created only when the file has one and the strut has
                        ' none yet; otherwise the existing object is filled in place.
                        If MySupport Is Nothing Then MySupport = New MOD_Supports.Support
                        MySupport.ReadXML(wn.ChildNodes)

                    Case "LengthPTS"
                        StrutLengthPoint.ReadXMLlist(wn.ChildNodes, LengthPTS)

                    Case "Tag" : Tag = wn.InnerText

                    Case "AttachedStartPlateTag" : AttachedStartPlateTag = wn.InnerText
                    Case "AttachedEndPlateTag" : AttachedEndPlateTag = wn.InnerText

                    Case "EndConnectionItemTag" : EndConnectionItemTag = wn.InnerText
                    Case "OffsetFromEnd" : OffsetFromEnd = wn.InnerText

                    Case "TimeLineActiveState" : TimeLineActiveState = wn.InnerText
                    Case "StartConnectionItemTag" : StartConnectionItemTag = wn.InnerText
                    Case "OffsetStartFromEnd" : OffsetStartFromEnd = wn.InnerText


                    Case "WL1_TAG" : WL1_TAG = wn.InnerText
                    Case "WL2_TAG" : WL2_TAG = wn.InnerText

                    Case "ConnectEndItemType" : ConnectEndItemType = wn.InnerText
                    Case "ConnectStartItemType" : ConnectStartItemType = wn.InnerText
                    Case "z1" : z1 = wn.InnerText
                    Case "z2" : z2 = wn.InnerText

                    Case "StageProperties"
                        MOD_Supports.SupportStageProperties.ReadXMLlist(wn.ChildNodes, StageProperties)

                    Case "MyConnect"
                        MOD_SupportElement.ElementConnector.ReadXMLList(wn.ChildNodes, MyConnect)

                    Case "StartConnectionFixity" : StartConnectionFixity = wn.InnerText
                    Case "EndConnectionFixity" : EndConnectionFixity = wn.InnerText

                End Select
            Next


        End Sub
        ''' <summary>
        ''' Returns whether the strut is active at stage MyN. In timeline mode only
        ''' TimeLineActiveState counts. Otherwise a strut that is not user-controlled and is
        ''' attached to a wale at end 1 takes its state from that wale. The state comes from the
        ''' design-section support the wale points to, or from the wale's own flags if the wale is
        ''' user-controlled or has no support index. Every other case reads the strut's own
        ''' IsActive. Any exception is swallowed and the result stays False unless it was already
        ''' set.
        ''' </summary>
        Public Function SupportIsActive(ByVal MyN As Integer, ByRef WP As List(Of WallPerimeter), ByRef WL As List(Of WaleSegment), ByRef DS() As DesignSection) As Boolean

            Dim N As Integer = 0
            Dim I As Integer = 0
            Dim DSi As Integer = 0

            Dim Res As Boolean = False
            Try
                If Not Project3D_Deep.Show_Struts3D_TimeLine Then

                    If UserActive = False And UseWaleN1 Then

                        If DS IsNot Nothing Then
                            ' Follows the chain wale, then wall perimeter, then design section to
                            ' find which section's supports to read.
                            DSi = WP(WL(WL1_Index).WP_Index).DS_Index
                            N = WL(WL1_Index).SP_Index

                            If WL(WL1_Index).UserActive = False And N >= 0 Then
                                ' The stage is clamped to the array's last index, so later stages
                                ' reuse the last flag. For example, MyN = 7 with flags 0..4 reads
                                ' index 4.
                                I = Min(MyN, DS(DSi).Supports(N).IsActive.GetUpperBound(0))
                                Res = DS(DSi).Supports(N).IsActive(I)
                            Else
                                I = Min(MyN, WL(WL1_Index).IsActive.GetUpperBound(0))
                                Res = WL(WL1_Index).IsActive(I)
                            End If

                        Else
                            I = Min(MyN, IsActive.GetUpperBound(0))
                            Res = IsActive(I)
                        End If
                    Else
                        I = Min(MyN, IsActive.GetUpperBound(0))
                        Res = IsActive(I)
                    End If

                Else
                    ' Any positive timeline state counts as active; zero or a negative value
                    ' counts as inactive.
                    If TimeLineActiveState > 0 Then Return True Else Return False
                End If
            Catch ex As Exception

            End Try
            Return Res
        End Function
        ''' <summary>
        ''' Multiplies area by elastic modulus and by GeneralInfo.ConvFY. SP_Index points into a
        ''' different catalogue for each section type: steel struts, hydraulic struts, timber
        ''' sections or slabs. A section type outside 0 to 3 leaves both values at 0, so EA is 0.
        ''' For example, a double steel member with A = 0.005 and E = 2.1e8 gives 0.01 × 2.1e8 =
        ''' 2.1e6 before ConvFY.
        ''' </summary>
        Public Function GetEA(ByRef P3 As Project3D_Deep) As Double
            'If you need to acount the springy effect of the strut to a later analysis of soil
            'the strut will be replaced with an equivalent spring
            Dim AA As Double
            Dim EE As Double

            AA = 0 : EE = 0

            Select Case StrutSectionType

                Case 0
                    AA = P3.Struts(SP_Index).BM.A
                    ' A double member counts its section area twice, while E stays the same.
                    If P3.Struts(SP_Index).IsDoubleMember Then AA = AA * 2
                    EE = P3.Steel(P3.Struts(SP_Index).SteelMatIndex).E

                Case 1
                    AA = P3.HydraulicStruts(SP_Index).MainStrutSection.BM.A
                    EE = P3.HydraulicStruts(SP_Index).MainStrutSection.BM.E

                Case 2
                    AA = P3.TimberStrutSections(SP_Index).A
                    EE = P3.TimberStrutSections(SP_Index).ReturnE(P3.GeneralInfo, P3.Timber)

                Case 3
                    AA = P3.Slabs(SP_Index).A
                    EE = P3.Concrete(P3.Slabs(SP_Index).ConcMatIndex).E

            End Select
            Return AA * EE * P3.GeneralInfo.ConvFY

        End Function
        ''' <summary>
        ''' Returns the ground level of the chosen design section minus the elevation of the strut's
        ''' first node, so a node below ground gives a positive depth. For example, ground at 0 and
        ''' a node at -3 give 3. If no nodes are found, the node elevation is taken as 0.
        ''' </summary>
        Public Function GetDepthFromGround(ByRef P3 As Project3D_Deep) As Double
            Dim Nodes As List(Of MOD_NodeClass.NODE)
            Dim DSi As Integer = 0


            Dim ZL As Double = 0
            Nodes = GetStartEndNodes(0, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3, False, False)
            If Nodes IsNot Nothing Then If Nodes.Count > 0 Then ZL = Nodes(0).Z

            Dim WPi As Integer
            ' Only a strut attached to a wale at end 1 takes its design section from that wale's
            ' perimeter. Other struts use section 0, as does a negative perimeter index or any
            ' error during the lookup.
            If UseWaleN1 Then
                'get DSG of the parent WAle of this strut
                Try
                    WPi = P3.WaleSegments(WL1_Index).WP_Index
                    If WPi >= 0 Then DSi = P3.WallPerimeters(WPi).DS_Index Else DSi = 0
                Catch ex As Exception
                    DSi = 0
                End Try

            End If
            ' Clamps the section index to the last design section, so an index past the end falls
            ' back to the final section instead of throwing here.
            DSi = Min(DSi, P3.DesignSections.GetUpperBound(0))

            With P3.DesignSections(DSi)
                Dim N1 As Integer = 0
                Dim N2 As Integer = 0
                ' These local N1 and N2 hide the strut's node fields inside this block, and their
                ' values after the call are not used.
                Dim ZG As Double = .GetGroundLevel(N1, N2)
                Return ZG - ZL
            End With

        End Function
        ''' <summary>
        ''' Checks every entry with stage number MyN and returns True if any of them is prestressed.
        ''' </summary>
        Public Function IsPrestressed(ByRef MyN As Integer) As Boolean
            If StageProperties.Count = 0 Then Return False

            For Each el In StageProperties
                If el.MyN = MyN Then
                    If el.IsPrestressed Then Return True
                End If
            Next

            Return False
        End Function
        ''' <summary>
        ''' Returns the prestress of the first prestressed entry for stage MyN, or 0 if there is
        ''' none. So 0 means either no entry or an entry that is not prestressed.
        ''' </summary>
        Public Function GetStagePrestress(ByRef MyN As Integer) As Double
            If StageProperties.Count = 0 Then Return 0

            For Each el In StageProperties
                If el.MyN = MyN Then
                    If el.IsPrestressed Then Return el.Prestress
                End If
            Next

            Return 0

        End Function
        ''' <summary>
        ''' With MatchExactStage, only an entry for exactly MyN is returned. Otherwise the list is
        ''' scanned from the end for the latest entry at or before MyN, which assumes ascending
        ''' order. For example, with stages 2, 5 and 9, MyN = 7 returns the stage-5 entry, and MyN =
        ''' 1 returns Nothing.
        ''' </summary>
        Public Function GetStageProperties(ByRef MyN As Integer, Optional ByVal MatchExactStage As Boolean = True) As MOD_Supports.SupportStageProperties
            If StageProperties.Count = 0 Then Return Nothing

            If MatchExactStage Then
                For Each el In StageProperties
                    If el.MyN = MyN Then Return el
                Next
            Else
                For n11 = StageProperties.Count - 1 To 0 Step -1
                    If StageProperties(n11).MyN <= MyN Then Return StageProperties(n11)
                Next
            End If

            Return Nothing
        End Function
        ''' <summary>
        ''' Keeps StageProperties ascending with one entry per stage. The entry is appended when its
        ''' stage is past the last one and replaces an entry with the same stage. Otherwise it is
        ''' inserted after the last smaller stage, or at the front if none is smaller. For example,
        ''' adding stage 7 to stages 2, 5 and 9 inserts it at index 2. A replacement stores a clone
        ''' of o, while the other paths store o itself.
        ''' </summary>
        Public Sub AddNewStageProperties(ByRef MyN As Integer, ByRef o As MOD_Supports.SupportStageProperties)
            If StageProperties.Count = 0 Then
                ' On an empty list o.MyN is not set, so o keeps whatever stage number it already
                ' carries.
                StageProperties.Add(o)
                Exit Sub
            End If

            Dim i1 As Integer = StageProperties.Count - 1

            If MyN > StageProperties(i1).MyN Then
                o.MyN = MyN
                StageProperties.Add(o)
                Exit Sub
            End If

            For n11 = i1 To 0 Step -1
                If StageProperties(n11).MyN = MyN Then
                    o.MyN = MyN
                    StageProperties(n11) = o.Clone
                    Exit Sub
                End If
            Next

            For n11 = StageProperties.Count - 1 To 0 Step -1
                If StageProperties(n11).MyN < MyN Then
                    o.MyN = MyN
                    StageProperties.Insert(n11 + 1, o)
                    Exit Sub
                End If
            Next

            o.MyN = MyN
            StageProperties.Insert(0, o)

        End Sub
        Public Function IsSameWithPrevious(ByRef MyN1 As Integer, ByRef MyN2 As Integer) As Integer
            'Retursn 0,1,2 depending on: if The MySupport state is same 
            ' or if the N2 is deactive
            'or N2 is active but different
            '0 = same
            '1 = new is deactivated
            '2 = new is active but is different

            Dim b1 As Boolean = Me.ReturnIsActive(MyN1)
            Dim b2 As Boolean = Me.ReturnIsActive(MyN2)

            ' Two inactive stages or two active stages give 0, and active at MyN1 then inactive at
            ' MyN2 gives 2. Inactive then active gives 2 when the strut is prestressed at MyN2,
            ' and 1 otherwise.
            If b1 = False And b2 = False Then
                Return 0
            ElseIf b1 = False And b2 = True Then
                If Me.IsPrestressed(MyN2) Then Return 2 Else Return 1
            ElseIf b1 = True And b2 = False Then
                Return 2
            Else
                Return 0
            End If

        End Function
        ''' <summary>
        ''' Returns the highest code over all struts in L, so a single strut that changes decides
        ''' the result for the whole group. An empty list gives 0.
        ''' </summary>
        Public Shared Function IsSameWithPrevious(ByRef L As List(Of Strut3DD), ByRef MyN1 As Integer, ByRef MyN2 As Integer) As Integer
            Dim i1 As Integer = 0
            For Each el1 In L
                i1 = Max(i1, el1.IsSameWithPrevious(MyN1, MyN2))
            Next

            Return i1

        End Function
    End Class

End Module

End Namespace
