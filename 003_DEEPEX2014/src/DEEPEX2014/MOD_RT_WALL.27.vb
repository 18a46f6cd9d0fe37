' Holds one retaining wall's definition: its geometry and outline points, stem/toe/heel and
' drainage flags, rebar point indices, material indices, anchor spacing and top cap settings.
' ReadXML fills these fields from a list of XML nodes, dispatching on each element's local name.
' It assigns scalars directly and hands nested lists (rebars, user points, piles, infill zones,
' blocks, galleries) to their own readers. writePilesXMLString goes the other way for the pile
' list only, producing a FootingPiles element that ReadXML's "FootingPiles" case can read back.
Imports System.Runtime.InteropServices
Imports System.Speech.Synthesis.TtsEngine
Imports System.Windows.Forms.LinkLabel

Namespace DEEPEX2014
Partial Module MOD_RT_WALL

    Partial Class RT_Wall
        Public Name As String

        'GEOMETRY
        Public H, B As Double 'QUAY TYPE: width And Height
        'SEV TYPE
        Public UseBackSlope, UseFrontSlope As Boolean 'differs between quay And SEV type
        Public Xs, Ys, Ts, TstemExtend As Double
        Public UseKey As Boolean
        Public Xk, Yk, Tk As Double
        Public Xh, Th As Double
        Public Xt, Tt As Double
        ''' <summary>
        ''' Outline coordinates, with x(i) paired with y(i). They are sized only by the "Points"
        ''' count inside the Coordinates element, which is an upper bound: a count of 3 gives slots
        ''' 0..3, so four points.
        ''' </summary>
        Public x() As Double
        Public y() As Double
        'REBARS
        Public REB_ShrinkAS As Double
        Public iTopL, iTopR, IboTR, iKey1, iKey2 As Integer        'RT WALL POINT INDEX FOR REBAR PLACEMENT
        '
        Public UseStem, UseToe, UseHeel As Boolean 'Use Stem,Toe,Heel in model
        Public DrainBackFace, UseDriveAtBackEdge As Boolean
        'CONCRETE
        Public ConcMatIndex As Integer
        'STEEL
        Public ConcSteelIndex As Integer
        'ANCHORS
        'used to find anchors points And lines
        Public Type As Integer
        Public SpaceH As Double
        Public WidthH As Double
        Public Spass As Double
        Public Sact As Double
        '
        Public useUserPTS As Boolean
        Public GeneralType As Integer


        'new as per 6.3.2022 20.27
        Public PilesAreFixed As Boolean

        Public AbutmentWidth As Double    'abutment width of the quay, used to find vertique =1meter to find P water between soil at extemity

        'used in quay walls only
        '
        'new as per 8.112021
        'top cap geometry
        Public UseCap As Boolean
        'cope portion at back of cap to recess ancor at back of cap
        Public CopeTop As Boolean 'if true cope is used
        Public Hcope As Double
        'added as per 28.7.2022


        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each xmln As Xml.XmlNode In wn
                Select Case xmln.LocalName
                    Case "Name" : Name = xmln.InnerText : Case "Type" : Type = CInt(xmln.InnerText)
                        'geometry
                    Case "B" : B = CDbl(xmln.InnerText) : Case "H" : H = CDbl(xmln.InnerText)
                    Case "IboTR" : IboTR = CInt(xmln.InnerText)
                        'slopes
                    Case "iKey1" : iKey1 = CInt(xmln.InnerText)
                    Case "iKey2" : iKey2 = CInt(xmln.InnerText)
                    Case "iTopL" : iTopL = CInt(xmln.InnerText)
                    Case "iTopR" : iTopR = CInt(xmln.InnerText)
                        'dimensions
                    Case "Th" : Th = CDbl(xmln.InnerText)
                    Case "Tk" : Tk = CDbl(xmln.InnerText)
                    Case "Ts" : Ts = CDbl(xmln.InnerText)
                    Case "Tt" : Tt = CDbl(xmln.InnerText) : Case "TstemExtend" : TstemExtend = CDbl(xmln.InnerText)
                    Case "UseBackSlope" : UseBackSlope = CBool(xmln.InnerText)
                    Case "UseFrontSlope" : UseFrontSlope = CBool(xmln.InnerText)
                    Case "UseKey" : UseKey = CBool(xmln.InnerText)
                    Case "Xh" : Xh = CDbl(xmln.InnerText)
                    Case "Xk" : Xk = CDbl(xmln.InnerText)
                    Case "Xs" : Xs = CDbl(xmln.InnerText)
                    Case "Xt" : Xt = CDbl(xmln.InnerText)
                    Case "Yk" : Yk = CDbl(xmln.InnerText)
                    Case "Ys" : Ys = CDbl(xmln.InnerText)
                        'shrink
                    Case "REB_Shrink" : ReadRebarXML(xmln, REB_Shrink)
                    Case "REB_ShrinkAS" : REB_ShrinkAS = CDbl(xmln.InnerText)
                    Case "GeneralType" : GeneralType = CInt(xmln.InnerText)
                    Case "Sact" : Sact = CDbl(xmln.InnerText)
                    Case "SpaceH" : SpaceH = CDbl(xmln.InnerText)
                    Case "Spass" : Spass = CDbl(xmln.InnerText)
                    Case "WidthH" : WidthH = CDbl(xmln.InnerText)
                    Case "AbutmentWidth" : AbutmentWidth = CDbl(xmln.InnerText)

                        'new as per 6.7.2021/13.09
                    Case "UseCap" : UseCap = CBool(xmln.InnerText)
                    Case "h1_cap" : h1_cap = CDbl(xmln.InnerText)
                    Case "h2_cap" : h2_cap = CDbl(xmln.InnerText)
                    Case "L1_cap" : L1_cap = CDbl(xmln.InnerText)
                    Case "L2_cap" : L2_cap = CDbl(xmln.InnerText)
                    Case "CopeTop" : CopeTop = CBool(xmln.InnerText)
                    Case "Hcope" : Hcope = CDbl(xmln.InnerText)
                    Case "AngleCope" : AngleCope = CDbl(xmln.InnerText)

                        'coordinates
                        'read coordinates of points
                    Case "Coordinates"
                        ' Running index of the Point elements, so the first Point fills slot 0.
                        ' Points are placed in document order, not by any index in the XML.
                        Dim iipp As Integer = -1
                        For Each pxmln As Xml.XmlNode In xmln.ChildNodes
                            Select Case pxmln.LocalName
                                Case "Points" : Dim N As Integer = CInt(pxmln.InnerText)
                                    ' A negative count leaves the arrays as they were. The count
                                    ' must come before its Point children. If x was never sized,
                                    ' the first assignment throws, and more Point elements than
                                    ' N+1 throw IndexOutOfRangeException.
                                    If N >= 0 Then ReDim x(N), y(N)

                                Case "Point" : iipp += 1
                                    For Each ppxmln As Xml.XmlNode In pxmln.ChildNodes
                                        Select Case ppxmln.LocalName
                                            Case "x" : x(iipp) = CDbl(ppxmln.InnerText)
                                            Case "y" : y(iipp) = CDbl(ppxmln.InnerText)
                                        End Select
                                    Next
                            End Select
                        Next

                        'read rebars
                    Case "Rebars"
                        ' Separate counter for REB elements, independent of the Coordinates
                        ' counter above.
                        Dim iipp As Integer = -1
                        For Each pxmln As Xml.XmlNode In xmln.ChildNodes
                            Select Case pxmln.LocalName
                                Case "Points" : Dim N As Integer = CInt(pxmln.InnerText)
                                    ' The set list is replaced on every Rebars count, so sets from
                                    ' an earlier read are dropped. With a negative count it stays
                                    ' empty and any REB child then indexes past its end.
                                    RebarSets = New List(Of ReinforcementSet)
                                    If N >= 0 Then Me.ResizeReinforcementSet(N, True)

                                ' Each REB element fills the set at its position; REB(iipp) and
                                ' RebarSets(iipp) are both addressed by that same running index,
                                ' so the count must precede the REB children here as well.
                                Case "REB" : iipp += 1
                                    For Each ppxmln As Xml.XmlNode In pxmln.ChildNodes
                                        Select Case ppxmln.LocalName
                                            Case "Rebar_Steel" : ReadRebarXML(ppxmln, REB(iipp))
                                            Case "REB_C" : Me.RebarSets(iipp).C = CDbl(ppxmln.InnerText)
                                            Case "REB_N" : Me.RebarSets(iipp).N = CDbl(ppxmln.InnerText)
                                            Case "REB_S" : Me.RebarSets(iipp).Space = CDbl(ppxmln.InnerText)
                                            Case "REB_Use" : Me.RebarSets(iipp).Use = CBool(ppxmln.InnerText)
                                            Case "REB_Ast" : Me.RebarSets(iipp).Ast = CDbl(ppxmln.InnerText)
                                        End Select
                                    Next
                            End Select
                        Next

                    Case "UseStem" : UseStem = CBool(xmln.InnerText)
                    Case "UseToe" : UseToe = CBool(xmln.InnerText)
                    Case "DrainBackFace" : DrainBackFace = CBool(xmln.InnerText)
                    Case "UseHeel" : UseHeel = CBool(xmln.InnerText)
                    Case "UseDriveAtBackEdge" : UseDriveAtBackEdge = CBool(xmln.InnerText)
                    Case "ConcSteelIndex" : ConcSteelIndex = CInt(xmln.InnerText)
                    Case "ConcMatIndex" : ConcMatIndex = CInt(xmln.InnerText)

                    Case "useUserPTS" : useUserPTS = CBool(xmln.InnerText)
                    Case "UserPT" : ReadDpointListFromXML(xmln, UserPT)

                        'new 
                    Case "PilesAreFixed" : PilesAreFixed = CBool(xmln.InnerText)
                    ' The element name matches the root that writePilesXMLString emits, so its
                    ' output can be fed back here.
                    Case "FootingPiles" : FootingPile.ReadXMLlist(xmln, Piles)

                    Case "Quay_Nx" : Quay_Nx = CInt(xmln.InnerText)
                    Case "Quay_Ny" : Quay_Ny = CInt(xmln.InnerText)
                    Case "Quay_TwallExternal" : Quay_TwallExternal = CDbl(xmln.InnerText)
                    Case "Quay_TwallInternal" : Quay_TwallInternal = CDbl(xmln.InnerText)
                    Case "Quay_Tceiling" : Quay_Tceiling = CDbl(xmln.InnerText)
                    Case "Quay_Tfloor" : Quay_Tfloor = CDbl(xmln.InnerText)

                    ' InfillZone is qualified with its module name, while the other list readers
                    ' are called unqualified.
                    Case "InfillZones" : MOD_QuayWallOptions.InfillZone.ReadXMLlist(xmln, InfillZones)
                    Case "Blocks" : SegmentalBlock.ReadXMLlist(xmln, Blocks)

                    ' Unlike the other list readers, this one is given the element's child nodes
                    ' rather than the element itself.
                    Case "Galleries" : Dim wwn As Xml.XmlNodeList = xmln.ChildNodes : DrainageGallery.ReadXMLlist(wwn, Galleries)

                End Select
            Next
        End Sub

        ''' <summary>
        ''' Returns the footing piles as an indented XML fragment, or an empty string if anything in
        ''' the write throws. That includes a Piles list that is Nothing, since Piles.Count then
        ''' raises an exception.
        ''' </summary>
        Public Function writePilesXMLString() As String
            Dim sb As New System.Text.StringBuilder
            Try
                Dim wS As New Xml.XmlWriterSettings
                wS.Indent = True : wS.IndentChars = vbTab
                wS.Encoding = New System.Text.UTF8Encoding()
                Dim writer As Xml.XmlWriter = Xml.XmlWriter.Create(sb, wS)
                ' The Version attribute records MyVersion on the root element.
                writer.WriteStartElement("FootingPiles") : writer.WriteAttributeString("Version", MyVersion)

                ' With no piles, the result is just the empty FootingPiles element with its
                ' Version attribute.
                For I = 0 To Piles.Count - 1
                    Piles(I).WriteToXML(writer)
                Next

                ' Closing the root and flushing must happen before sb.ToString, otherwise buffered
                ' output may not have reached the builder yet.
                writer.WriteEndElement() : writer.Flush() : writer.Close()
            Catch ex As Exception
                ' The empty string is the only failure signal, and the exception itself is
                ' discarded.
                Return ""
            End Try
            Return sb.ToString
        End Function

    End Class

End Module
End Namespace
