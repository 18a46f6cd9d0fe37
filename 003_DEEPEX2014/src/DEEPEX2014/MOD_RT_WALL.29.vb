' Loads a wall definition from an XML element by walking its child elements and copying each
' recognised one into the matching member of RT_Wall. Scalar values are converted straight from
' the element text. Coordinates and Rebars are nested lists that are sized from a Points count and
' then filled by position. Piles, user points, infill zones, blocks and galleries are passed to
' their own list readers.
Option Explicit On
Option Infer On

Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_RT_WALL
    Partial Public Class RT_Wall


#Region "Properties"

        'Anagraphic

        'Main Variables

        'Back Slope

        'Front Slope

        'Stem Extension (Stem Base/Foundation Width design options)

        'Key


        'Heel
        'Toe

        'INDeX of Base Points

        'Additional elements

        'GEOTECHNIC
        'Concrete
        'Steel

        'REINFORCEMENT CALCULATION OPTIONS
        'Bending/Flexural on Stem

        'USER BASE Points

        'Piles

        ' Quay Wall

        'Stem X-Sec

        Public UserHasKey As Boolean


#End Region


#Region "Methods"

        ''' <summary>
        ''' Read From XML File
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNode)

            ' Children are handled in document order, and names with no matching Case are ignored.
            ' Any member whose element is absent keeps the value it had before the call. CDbl,
            ' CInt and CBool throw on text they cannot convert, and CDbl and CInt read numbers
            ' using the current culture.
            For Each subN As XmlNode In wn.ChildNodes

                Select Case subN.LocalName

                    Case "Name"
                        Name = subN.InnerText

                    Case "Type"
                        [Type] = CInt(subN.InnerText)

                    Case "B"
                        B = CDbl(subN.InnerText)

                    Case "H"
                        H = CDbl(subN.InnerText)

                    Case "IboTR"
                        IboTR = CInt(subN.InnerText)
                    Case "iKey1"
                        iKey1 = CInt(subN.InnerText)
                    Case "iKey2"
                        iKey2 = CInt(subN.InnerText)
                    Case "iTopL"
                        iTopL = CInt(subN.InnerText)
                    Case "iTopR"
                        iTopR = CInt(subN.InnerText)


                    'REB
                    Case "Th"
                        Th = CDbl(subN.InnerText)
                    Case "Tk"
                        Tk = CDbl(subN.InnerText)

                    Case "Ts"
                        Ts = CDbl(subN.InnerText)

                    Case "TstemExtend"
                        TstemExtend = CDbl(subN.InnerText)

                    Case "Tt"
                        Tt = CDbl(subN.InnerText)

                    Case "UseBackSlope"
                        UseBackSlope = CBool(subN.InnerText)

                    Case "UseFrontSlope"
                        UseFrontSlope = CBool(subN.InnerText)

                    Case "UseKey"
                        UseKey = CBool(subN.InnerText)

                    Case "Xh"
                        Xh = CDbl(subN.InnerText)
                    Case "Xk"
                        Xk = CDbl(subN.InnerText)

                    Case "Xs"
                        Xs = CDbl(subN.InnerText)
                    Case "Xt"
                        Xt = CDbl(subN.InnerText)

                    Case "Yk"
                        Yk = CDbl(subN.InnerText)
                    Case "Ys"
                        Ys = CDbl(subN.InnerText)


                    ' The element name REB_Shring is matched exactly as written, so a file has to
                    ' use that spelling for the shrinkage rebar to load.
                    Case "REB_Shring" : ReadRebarXML(subN, REB_Shrink)
                    Case "REB_ShrinkAS" : REB_ShrinkAS = CDbl(subN.InnerText)

                    Case "GeneralType" : GeneralType = CInt(subN.InnerText)

                    'Reinforcement Calculation options
                    '---------------------------------
                    Case "Sact"
                        Sact = CDbl(subN.InnerText)

                    Case "SpaceH"
                        SpaceH = CDbl(subN.InnerText)
                    Case "Spass"
                        Spass = CDbl(subN.InnerText)

                    Case "WidthH"
                        WidthH = CDbl(subN.InnerText)


                    Case "AbutmentWidth"
                        AbutmentWidth = CDbl(subN.InnerText)

                    Case "UseCap"
                        UseCap = CBool(subN.InnerText)

                    Case "h1_cap" : h1_cap = CDbl(subN.InnerText)
                    Case "h2_cap" : h2_cap = CDbl(subN.InnerText)

                    Case "L1_cap" : L1_cap = CDbl(subN.InnerText)
                    Case "L2_cap" : L2_cap = CDbl(subN.InnerText)

                    Case "CopeTop" : CopeTop = CBool(subN.InnerText)

                    Case "Hcope" : Hcope = CDbl(subN.InnerText)
                    Case "AngleCope" : AngleCope = CDbl(subN.InnerText)

                    Case "UserHasKey"
                        UserHasKey = CBool(subN.InnerText)
                    Case "Coordinates"

                        ' Both arrays are cleared first. If a Coordinates element has no usable
                        ' Points count, no arrays from an earlier read survive and every Point is
                        ' skipped.
                        x = Nothing : y = Nothing


                        ' The value -1 means no count has been read yet. Unless Points sets it,
                        ' the arrays stay Nothing.
                        Dim nc As Integer = -1

                        ' The point index starts at -1 so that the first Point increment lands on
                        ' slot 0.
                        Dim l As Integer = -1

                        For Each tn As XmlNode In subN.ChildNodes

                            Select Case tn.LocalName

                                Case "Points"
                                    nc = CInt(tn.InnerText)
                                    ' The count is capped at the number of children of
                                    ' Coordinates, so a large stated count cannot allocate a huge
                                    ' array.
                                    If nc > subN.ChildNodes.Count Then nc = subN.ChildNodes.Count
                                    ' ReDim x(nc) gives indices 0 to nc, which is nc+1 slots. For
                                    ' example, Points=3 with three Point children gives a count of
                                    ' 4 children, so nc stays 3 and the arrays get 4 slots. Points
                                    ' fill slots 0 to 2, and slot 3 keeps its default 0.
                                    If nc >= 0 Then ReDim x(nc) : ReDim y(nc)

                                Case "Point"
                                    ' The index advances for every Point, including skipped ones.
                                    ' A Point that comes before Points still uses up slot 0, so
                                    ' later points shift up by one.
                                    l += 1
                                    ' Exit Select drops this Point when the arrays were never
                                    ' sized or the index is past their upper bound, which avoids
                                    ' an out-of-range write.
                                    If x Is Nothing OrElse y Is Nothing OrElse l > UBound(x) OrElse l > UBound(y) Then Exit Select

                                    For Each dn As XmlNode In tn.ChildNodes

                                        Select Case dn.LocalName

                                            ' A point missing its x or y child keeps 0 in that
                                            ' coordinate, because ReDim fills the arrays with
                                            ' zeros.
                                            Case "x" : x(l) = CDbl(dn.InnerText)
                                            Case "y" : y(l) = CDbl(dn.InnerText)
                                            Case Else
                                        End Select
                                    Next

                            End Select

                        Next

                    Case "Rebars"

                        ' A new list replaces any earlier rebar sets, so stale sets are never
                        ' merged with the file's sets.
                        RebarSets = New List(Of ReinforcementSet)

                        ' The value -1 means no count has been read. The list is resized only when
                        ' Points gives a non-negative value.
                        Dim nReb As Integer = -1

                        Dim l As Integer = -1

                        For Each tn As XmlNode In subN.ChildNodes

                            Select Case tn.LocalName

                                Case "Points"
                                    nReb = CInt(tn.InnerText)
                                    ' The count is capped at the number of Rebars children, in the
                                    ' same way as the coordinate count.
                                    If nReb > subN.ChildNodes.Count Then nReb = subN.ChildNodes.Count
                                    ' REB entries are filled only into slots that exist after this
                                    ' resize, so Points has to come before the REB elements.
                                    If nReb >= 0 Then ResizeReinforcementSet(nReb, True)
                                Case "REB"
                                    l += 1
                                    ' Unlike the coordinate arrays, the bound here is Count
                                    ' itself, so valid indices are 0 to Count-1. Extra REB
                                    ' entries, or entries read while the list has fewer slots, are
                                    ' dropped.
                                    If RebarSets Is Nothing OrElse l >= RebarSets.Count Then Exit Select

                                    For Each dn As XmlNode In tn.ChildNodes

                                        Select Case dn.LocalName

                                            ' The steel description is passed to ReadRebarXML
                                            ' together with REB(l). The other fields below are
                                            ' written directly onto RebarSets(l).
                                            Case "Rebar_steel" : ReadRebarXML(dn, REB(l))

                                            Case "REB_C" : RebarSets(l).C = CDbl(dn.InnerText)
                                            Case "REB_N" : RebarSets(l).N = CDbl(dn.InnerText)
                                            Case "REB_S" : RebarSets(l).Space = CDbl(dn.InnerText)
                                            Case "REB_Use" : RebarSets(l).Use = CBool(dn.InnerText)
                                            Case "REB_Ast" : RebarSets(l).Ast = CDbl(dn.InnerText)
                                            Case Else

                                        End Select
                                    Next
                            End Select
                        Next

                    Case "UseStem" : UseStem = CBool(subN.InnerText)
                    Case "UseToe" : UseToe = CBool(subN.InnerText)
                    Case "DrainBackFace" : DrainBackFace = CBool(subN.InnerText)
                    Case "UseHeel" : UseHeel = CBool(subN.InnerText)
                    Case "UseDriveAtBackEdge" : UseDriveAtBackEdge = CBool(subN.InnerText)
                    Case "ConcSteelIndex" : ConcSteelIndex = CInt(subN.InnerText)
                    Case "ConcMatIndex" : ConcMatIndex = CInt(subN.InnerText)


                    Case "useUserPTS" : useUserPTS = CBool(subN.InnerText)

                    ' The user point list is filled by ReadDpointListFromXML from this element's
                    ' children, and useUserPTS is read as a separate flag.
                    Case "UserPT" : ReadDpointListFromXML(subN, UserPT)

                    Case "PilesAreFixed" : PilesAreFixed = CBool(subN.InnerText)

                    ' Pile elements are loaded into Piles through FootingPile.ReadXMLlist.
                    ' PilesAreFixed is a separate flag.
                    Case "FootingPiles" : FootingPile.ReadXMLlist(subN, Piles)

                    Case "Quay_Nx" : Quay_Nx = CInt(subN.InnerText)
                    Case "Quay_Ny" : Quay_Ny = CInt(subN.InnerText)
                    Case "Quay_TwallExternal" : Quay_TwallExternal = CDbl(subN.InnerText)
                    Case "Quay_TwallInternal" : Quay_TwallInternal = CDbl(subN.InnerText)
                    Case "Quay_Tceiling" : Quay_Tceiling = CDbl(subN.InnerText)
                    Case "Quay_Tfloor" : Quay_Tfloor = CDbl(subN.InnerText)

                    ' InfillZones and Blocks pass the whole element to their list readers.
                    Case "InfillZones" : InfillZone.ReadXMLlist(subN, InfillZones)
                    Case "Blocks" : SegmentalBlock.ReadXMLlist(subN, Blocks)


                    ' Galleries differs from the other list readers because it passes
                    ' subN.ChildNodes rather than the element itself.
                    Case "Galleries" : DrainageGallery.ReadXMLlist(subN.ChildNodes, Galleries)

                End Select

            Next

        End Sub

#End Region

    End Class

End Module
End Namespace
