' Holds 3D displacement, strain and damage results for lines, grouped by construction stage, and
' turns them into maxima, profile series and string tables. LineResults3d owns a list of
' NodeResult3DSET stages, and each stage owns an ordered list of NodeResult3d node records. Maxima
' flow upward. NodeResult3DSET.SetMaxResults folds the nodes into a stage maximum through
' PassToMaxFromOtherNode, and LineResults3d.SetMax then folds the stage maxima into the line
' maximum, so stages must be refreshed before the line. Each class writes itself to XML as nested
' elements and reads itself back by matching element local names, skipping names it does not know.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_LineResults3d
    ''' <summary>
    ''' One result line, found through TAG_OWNER plus OWNER_TYPE. It holds its stage sets in RES and
    ''' the cross-stage maxima in MaxResults and the Max* fields, which change only through SetMax,
    ''' SetMaxDamageLength or XML loading.
    ''' </summary>
    Public Class LineResults3d
        ''' <summary>
        ''' Shared, so one value applies to every instance at once.
        ''' </summary>
        Public Shared ShowDXY As Boolean
        ''' <summary>
        ''' Shared selector that holds one of the Contour_* codes below; nothing here checks that it
        ''' stays in the range 0 to 6.
        ''' </summary>
        Public Shared ShowContour As Integer
        Public Const Contour_None As Integer = 0
        Public Const Contour_Settlement As Integer = 1
        Public Const Contour_AxialStrain As Integer = 2
        Public Const Contour_ShearStrainVertical As Integer = 3
        Public Const Contour_ShearStrainHorizontal As Integer = 4
        Public Const Contour_ShearStrainCombined As Integer = 5
        Public Const Contour_DamageScore As Integer = 6
        ''' <summary>
        ''' Stage sets in insertion order. Lookups return the first set with a matching StageIndex,
        ''' and the stage table numbers its rows by position in this list, not by StageIndex.
        ''' </summary>
        Public RES As New List(Of NodeResult3DSET)
        ''' <summary>
        ''' Starts at -1, which matches none of the OWNER_TYPE_* codes, so ReturnMatch cannot find a
        ''' line whose type was never set.
        ''' </summary>
        Public OWNER_TYPE As Integer = -1
        Public Const OWNER_TYPE_UTILITY_QUICK As Integer = 0
        Public Const OWNER_TYPE_UTILITY_FULL As Integer = 1
        Public Const OWNER_TYPE_TUNNEL3D As Integer = 2
        Public OwnerNameRef As String
        Public TAG_OWNER As String
        Public TAG_OWNER2 As String ''este tag identificaq el nivel de lineas, PZ1, PZ2, PZ3 etc
        Public MyRef As New MOD_SubwayAlignment.PairItemSelection
        ''' <summary>
        ''' Line-wide envelope built by SetMax; PassToMaxFromOtherNode sets the rules for how its
        ''' fields are filled.
        ''' </summary>
        Public MaxResults As New NodeResult3d
        Public MAT_TYPE As Integer
        Public DiamDX As Double
        Public MaxDamageLengthProduct As Double
        ''' <summary>
        ''' These three cost maxima are shown by GenerateTableWithMaxDamageCostsList but are not
        ''' part of WriteToXML or ReadXML, so after loading they keep whatever the instance already
        ''' held (zero for a new instance).
        ''' </summary>
        Public MaxDamageCost As Double
        Public MaxReplacementCost As Double
        Public MaxDisruptionCost As Double


        ''' <summary>
        ''' Linear search that returns the first stage set whose StageIndex equals iST. Returns
        ''' Nothing when RES is null or empty, or when no set matches; gives the same result as
        ''' ReturnStageResults.
        ''' </summary>
        Public Function ReturnSetOnStage(ByRef iST As Integer) As NodeResult3DSET
            If RES Is Nothing Then Return Nothing
            If RES.Count = 0 Then Return Nothing
            For Each r In RES
                If r.StageIndex = iST Then Return r
            Next
            Return Nothing
        End Function


        ''' <summary>
        ''' Index-based twin of ReturnSetOnStage, with the same first-match and Nothing rules.
        ''' </summary>
        Public Function ReturnStageResults(ByRef MyN As Integer) As NodeResult3DSET
            If RES Is Nothing Then Return Nothing
            If RES.Count = 0 Then Return Nothing
            For i As Integer = 0 To RES.Count - 1
                If RES(i).StageIndex = MyN Then Return RES(i)
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns the first line in L whose TAG_OWNER equals the tag and ignores OWNER_TYPE; use
        ''' ReturnMatch when the same tag can occur under several owner types.
        ''' </summary>
        Public Shared Function ReturnFromTagOwner(ByRef MyTagToMatch As String, ByRef L As List(Of LineResults3d)) As LineResults3d
            If L Is Nothing Then Return Nothing
            For Each l1 In L
                If l1.TAG_OWNER = MyTagToMatch Then Return l1
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Writes a wrapper element named GENNAME with the given ID, then one LineResults3D child
        ''' per line, whose ID is its list position (0, 1, 2...). A null list still produces an
        ''' empty wrapper, which ReadXMLlist reads back as an empty list.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of LineResults3d), ByRef ID As String, Optional ByRef GENNAME As String = "LineResults3DLIST")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            Dim k As Integer
            If L IsNot Nothing Then
                k = -1
                For Each r In L
                    k += 1
                    r.WriteToXML(w, k, "LineResults3D")
                Next
            End If
            w.WriteEndElement()

        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of LineResults3d))
            ' The caller's list is replaced, not appended to, so its previous contents are dropped
            ' even when no child matches.
            L = New List(Of LineResults3d)

            For Each blade As XmlNode In wn
                Select Case blade.LocalName
                    ' Only children named exactly LineResults3D are read, which is WriteXMLlist's
                    ' default child name; lines written under another name would be skipped here.
                    Case "LineResults3D"
                        Dim r As New LineResults3d
                        r.ReadXML(blade.ChildNodes)
                        L.Add(r)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Serializes the identification fields, MyRef, the stage sets as RES children and the line
        ''' envelope; ReadXML mirrors these element names. Numbers are turned into text by VB's
        ''' implicit conversion.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "LineResults3D")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("OWNER_TYPE", OWNER_TYPE)
            w.WriteElementString("TAG_OWNER", TAG_OWNER)
            w.WriteElementString("TAG_OWNER2", TAG_OWNER2)

            MyRef.WriteToXML(w, "MyRef", "MyRef")
            w.WriteElementString("OwnerNameRef", OwnerNameRef)
            w.WriteElementString("DiamDX", DiamDX)
            w.WriteElementString("MAT_TYPE", MAT_TYPE)
            w.WriteElementString("MaxDamageLengthProduct", MaxDamageLengthProduct)
            Dim k As Integer

            If RES IsNot Nothing Then
                k = -1
                For Each r In RES
                    k += 1
                    ' Each stage gets its list position as its ID; ReadXML ignores the ID and
                    ' restores the order from document order.
                    r.WriteToXML(w, k, "RES")
                Next
            End If
            If MaxResults IsNot Nothing Then
                ' The element is named MaxResults (its ID is MaxResultsAll), which is the name
                ' ReadXML looks for.
                MaxResults.WriteToXML(w, "MaxResultsAll", "MaxResults")
            End If

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Rebuilds the line from child nodes by element name. RES is always reset, MaxResults is
        ''' replaced only if its element is present, and MyRef and the scalar fields change only
        ''' when their element appears. Text that is not numeric makes CInt or CDbl throw. RES
        ''' children are appended in document order.
        ''' </summary>
        Public Sub ReadXML(ByRef wx As xml.XmlNodeList)


            RES = New List(Of NodeResult3DSET)

            For Each blade As XmlNode In wx
                Select Case blade.LocalName

                    Case "OWNER_TYPE"
                        OWNER_TYPE = CInt(blade.InnerText)
                    Case "TAG_OWNER"
                        TAG_OWNER = blade.InnerText
                    Case "TAG_OWNER2"
                        TAG_OWNER2 = blade.InnerText
                    Case "MyRef"
                        ' MyRef reads into its existing instance rather than into a new one.
                        MyRef.ReadXML(blade.ChildNodes)
                    Case "RES"
                        Dim r As New NodeResult3DSET
                        r.ReadXML(blade.ChildNodes)
                        RES.Add(r)
                    Case "OwnerNameRef"
                        OwnerNameRef = blade.InnerText
                    Case "DiamDX"
                        DiamDX = CDbl(blade.InnerText)
                    Case "MAT_TYPE"
                        MAT_TYPE = CInt(blade.InnerText)

                    Case "MaxDamageLengthProduct"
                        MaxDamageLengthProduct = CDbl(blade.InnerText)

                    Case "MaxResults"
                        MaxResults = New NodeResult3d
                        MaxResults.ReadXML(blade.ChildNodes)

                End Select
            Next

        End Sub
        ''' <summary>
        ''' Returns the first line whose TAG_OWNER and OWNER_TYPE both match, or Nothing for a null
        ''' or empty list or when nothing matches.
        ''' </summary>
        Public Shared Function ReturnMatch(ByRef L As List(Of LineResults3d), ByRef TagToMatch As String, ByRef OwnerTypeToMatch As Integer) As LineResults3d

            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            For Each LL In L
                If LL.TAG_OWNER = TagToMatch And LL.OWNER_TYPE = OwnerTypeToMatch Then Return LL
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Rebuilds the line envelope from each stage's MaxResults, so SetMaxResults must have run
        ''' on every stage first. Because it starts from a fresh record and zero, an empty RES gives
        ''' all-zero maxima, and negative stage products never raise MaxDamageLengthProduct above 0.
        ''' </summary>
        Public Sub SetMax()
            MaxResults = New NodeResult3d
            MaxDamageLengthProduct = 0
            For Each sTAGE In RES
                NodeResult3DSET.PassToMaxFromOtherNode(MaxResults, sTAGE.MaxResults)
                MaxDamageLengthProduct = Math.Max(MaxDamageLengthProduct, sTAGE.DamageLengthProduct)
            Next
        End Sub
        ''' <summary>
        ''' Builds a string grid indexed (column, row) with 11 columns. Row 0 holds headers, row 1
        ''' units, then one row per stage and a final Max. row taken from the line envelope. With 3
        ''' stages the array is ROWS(10, 5): the stages fill rows 2 to 4 and the maximum fills row
        ''' 5. Call SetMax beforehand so the last row agrees with the stage rows.
        ''' </summary>
        Public Function GenerateTableWithMaxResultsAllStages(ByRef MyI As ProjectInformation) As String(,)
            Dim iCOUNT As Integer = RES.Count + 2
            Dim w As Integer = -1
            Dim W1 As Integer = 10
            ' These are upper bounds, not sizes: columns run 0..10 and rows run 0..RES.Count+2.
            Dim ROWS(W1, iCOUNT) As String

            Dim I As Integer = 0
            ROWS(0, I) = "Stage"
            ROWS(1, I) = GREEK_DELTA & ".max"
            ROWS(2, I) = GREEK_DELTA & ".max.xy"
            ROWS(3, I) = "Settl."

            ROWS(4, I) = GREEK_DELTA & ".axial"
            ROWS(5, I) = GREEK_Epsilon & ".axial"

            ROWS(6, I) = GREEK_GAMMA & ".|strain|"
            ROWS(7, I) = GREEK_GAMMA & ".strain.V"
            ROWS(8, I) = GREEK_GAMMA & ".strain.H"

            ROWS(9, I) = "Category"
            ROWS(10, I) = "Damage x"

            I += 1

            ROWS(0, I) = "Number"
            ROWS(1, I) = MyI.UnitD
            ROWS(2, I) = MyI.UnitD
            ROWS(3, I) = MyI.UnitD
            ROWS(4, I) = MyI.UnitD
            ROWS(5, I) = GREEK_M & "." & GREEK_Epsilon
            ROWS(6, I) = "%"
            ROWS(7, I) = "%"
            ROWS(8, I) = "%"
            ROWS(9, I) = "Score"
            ROWS(10, I) = "Length"
            ''agregar fila por etapA

            w = -1
            For Each st In RES
                I += 1
                w += 1


                ' The stage number shown is the position in RES, counted from 0, and can differ
                ' from StageIndex.
                ROWS(0, I) = w.ToString
                ' Displacements keep RoundDX+1 decimals, and the Double result is stored in the
                ' String array by implicit conversion.
                ROWS(1, I) = Math.Round(st.MaxResults.Dxyz, MyI.RoundDX + 1)
                ROWS(2, I) = Math.Round(st.MaxResults.Dxy, MyI.RoundDX + 1)
                ROWS(3, I) = Math.Round(st.MaxResults.Displacement.Z, MyI.RoundDX + 1)
                ROWS(4, I) = Math.Round(st.MaxResults.AxialDX, MyI.RoundDX + 1)
                ' Axial strain is stored as a fraction, so multiplying by 1,000,000 gives
                ' micro-strain: 0.000123456 becomes 123.456 and is shown as 123.5.
                ROWS(5, I) = Math.Round(st.MaxResults.StrainAxial * 1000000, 1)
                ' Shear strains are fractions scaled to percent: 0.0012345 becomes 0.12345 and
                ' rounds to 0.123.
                ROWS(6, I) = Math.Round(st.MaxResults.ShearStrainCOMB * 100, 3)
                ROWS(7, I) = Math.Round(st.MaxResults.ShearStrainZ * 100, 3)
                ROWS(8, I) = Math.Round(st.MaxResults.ShearStrainH * 100, 3)
                ROWS(9, I) = Math.Round(st.MaxResults.CategoryScore, 3)
                ROWS(10, I) = Math.Round(st.DamageLengthProduct, 2)

            Next
            I += 1
            ' The summary row reads the instance envelope; it is not recomputed from the stage
            ' rows above.
            ROWS(0, I) = "Max."
            ROWS(1, I) = Math.Round(MaxResults.Dxyz, MyI.RoundDX + 1)
            ROWS(2, I) = Math.Round(MaxResults.Dxy, MyI.RoundDX + 1)
            ROWS(3, I) = Math.Round(MaxResults.Displacement.Z, MyI.RoundDX + 1)
            ROWS(4, I) = Math.Round(MaxResults.AxialDX, MyI.RoundDX + 1)
            ROWS(5, I) = Math.Round(MaxResults.StrainAxial * 1000000, 1)
            ROWS(6, I) = Math.Round(MaxResults.ShearStrainCOMB * 100, 3)
            ROWS(7, I) = Math.Round(MaxResults.ShearStrainZ * 100, 3)
            ROWS(8, I) = Math.Round(MaxResults.ShearStrainH * 100, 3)
            ROWS(9, I) = Math.Round(MaxResults.CategoryScore, 3)
            ROWS(10, I) = Math.Round(MaxDamageLengthProduct, 2)


            Return ROWS
        End Function
        ''' <summary>
        ''' Overwrites CategoryScore in every node of every stage but leaves the stage and line
        ''' envelopes untouched. SetMaxResults on each stage, then SetMax, are needed before the
        ''' tables show the new value.
        ''' </summary>
        Public Sub ResetCategorieScoreToVal(ByRef val As Double)
            For Each set1 In RES
                set1.ResetCategorieScoreToVal(val)
            Next
        End Sub
        ''' <summary>
        ''' Recomputes only the maximum damage product and leaves MaxResults as it was; an empty RES
        ''' gives 0.
        ''' </summary>
        Public Sub SetMaxDamageLength()
            MaxDamageLengthProduct = 0
            For Each sTAGE In RES
                MaxDamageLengthProduct = Math.Max(MaxDamageLengthProduct, sTAGE.DamageLengthProduct)
            Next
        End Sub
        ''' <summary>
        ''' Returns indices into L of the lines with a positive MaxDamageLengthProduct, ordered from
        ''' the largest product down. Returns Nothing when L is null or empty, and an empty list
        ''' when no product is positive. A positive MaxLim trims the tail of the sorted list.
        ''' </summary>
        Public Shared Function ReturnListIndexMostCritical(ByRef L As List(Of LineResults3d), Optional MaxLim As Integer = -1) As List(Of Integer)
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            Dim RES As New List(Of Integer)
            ' Each entry pairs the list index (X) with its damage product (Y), so sorting by Y
            ' carries the index along.
            Dim CRITICAL_ITEMS As New List(Of Dpoint)
            Dim i As Integer
            Dim j As Integer
            Dim itemp As Dpoint
            For i = 0 To L.Count - 1
                If L(i).MaxDamageLengthProduct > 0 Then
                    itemp = New Dpoint
                    itemp.X = i
                    itemp.Y = L(i).MaxDamageLengthProduct
                    CRITICAL_ITEMS.Add(itemp)
                End If
            Next
            If CRITICAL_ITEMS.Count > 1 Then

                ' Exchange sort in which each later entry with a larger Y is handed to SwapDpoints
                ' together with entry i, so position i ends with the largest remaining Y once
                ' SwapDpoints exchanges the pair.
                For i = 0 To CRITICAL_ITEMS.Count - 2
                    For j = i + 1 To CRITICAL_ITEMS.Count - 1
                        If CRITICAL_ITEMS(j).Y > CRITICAL_ITEMS(i).Y Then
                            SwapDpoints(CRITICAL_ITEMS(j), CRITICAL_ITEMS(i))
                        End If

                    Next
                Next
                If MaxLim > 0 Then
                    ' Removes entries from the end down to position MaxLim+1, so MaxLim+1 entries
                    ' remain. With 5 critical lines and MaxLim 2, positions 4 and 3 are removed
                    ' and three indices are returned.
                    For i = CRITICAL_ITEMS.Count - 1 To MaxLim + 1 Step -1

                        CRITICAL_ITEMS.RemoveAt(i)
                    Next
                End If
                For i = 0 To CRITICAL_ITEMS.Count - 1
                    RES.Add(CRITICAL_ITEMS(i).X)
                Next
            Else
                ' A single critical line is returned whatever MaxLim is.
                If CRITICAL_ITEMS.Count = 1 Then
                    RES.Add(CInt(CRITICAL_ITEMS(0).X))
                Else

                End If
            End If


            Return RES
        End Function
        ''' <summary>
        ''' Uses the same columns as the stage table but gives one row per line, labelled by
        ''' OwnerNameRef, with no summary row: ROWS(10, L.Count+1), where rows 0 and 1 are headers
        ''' and units. Each line's envelope and damage product should be current through SetMax
        ''' beforehand.
        ''' </summary>
        Public Shared Function GenerateTableWithMaxResultsList(ByRef L As List(Of LineResults3d), ByRef MyI As ProjectInformation) As String(,)
            Dim iCOUNT As Integer = L.Count + 1
            Dim w As Integer = -1
            Dim W1 As Integer = 10
            Dim ROWS(W1, iCOUNT) As String

            Dim I As Integer = 0
            ROWS(0, I) = "Utility"
            ROWS(1, I) = GREEK_DELTA & ".max"
            ROWS(2, I) = GREEK_DELTA & ".max.xy"
            ROWS(3, I) = "Settl."

            ROWS(4, I) = GREEK_DELTA & ".axial"
            ROWS(5, I) = GREEK_Epsilon & ".axial"

            ROWS(6, I) = GREEK_GAMMA & ".|strain|"
            ROWS(7, I) = GREEK_GAMMA & ".strain.V"
            ROWS(8, I) = GREEK_GAMMA & ".strain.H"

            ROWS(9, I) = "Category"
            ROWS(10, I) = "Damage x"

            I += 1

            ROWS(0, I) = "Name"
            ROWS(1, I) = MyI.UnitD
            ROWS(2, I) = MyI.UnitD
            ROWS(3, I) = MyI.UnitD
            ROWS(4, I) = MyI.UnitD
            ROWS(5, I) = GREEK_M & "." & GREEK_Epsilon
            ROWS(6, I) = "%"
            ROWS(7, I) = "%"
            ROWS(8, I) = "%"
            ROWS(9, I) = "Score"
            ROWS(10, I) = "Length"

            ''agregar fila por etapA

            w = -1
            For Each l1 In L
                I += 1
                w += 1

                ROWS(0, I) = l1.OwnerNameRef
                ROWS(1, I) = Math.Round(l1.MaxResults.Dxyz, MyI.RoundDX + 1)
                ROWS(2, I) = Math.Round(l1.MaxResults.Dxy, MyI.RoundDX + 1)
                ROWS(3, I) = Math.Round(l1.MaxResults.Displacement.Z, MyI.RoundDX + 1)
                ROWS(4, I) = Math.Round(l1.MaxResults.AxialDX, MyI.RoundDX + 1)
                ROWS(5, I) = Math.Round(l1.MaxResults.StrainAxial * 1000000, 1)
                ROWS(6, I) = Math.Round(l1.MaxResults.ShearStrainCOMB * 100, 3)
                ROWS(7, I) = Math.Round(l1.MaxResults.ShearStrainZ * 100, 3)
                ROWS(8, I) = Math.Round(l1.MaxResults.ShearStrainH * 100, 3)
                ROWS(9, I) = Math.Round(l1.MaxResults.CategoryScore, 3)
                ' Here the damage product keeps 3 decimals, while the per-stage table keeps 2.
                ROWS(10, I) = Math.Round(l1.MaxDamageLengthProduct, 3)
            Next
            Return ROWS
        End Function
        ''' <summary>
        ''' Cost grid indexed (column, row) with 7 columns: name, category score, damage product,
        ''' the three cost maxima and their total. The array is ROWS(6, L.Count+1), with the header
        ''' and unit rows first.
        ''' </summary>
        Public Shared Function GenerateTableWithMaxDamageCostsList(ByRef L As List(Of LineResults3d), ByRef MyI As ProjectInformation) As String(,)
            Dim iCOUNT As Integer = L.Count + 1
            Dim w As Integer = -1
            Dim W1 As Integer = 6
            Dim ROWS(W1, iCOUNT) As String

            Dim I As Integer = 0
            ROWS(0, I) = "Utility"
            ROWS(1, I) = "Category"
            ROWS(2, I) = "Damage x"
            ROWS(3, I) = "Damage"
            ROWS(4, I) = "Replacement"

            ROWS(5, I) = "Disruption"
            ROWS(6, I) = "Total"


            ' The currency label comes from the first DEEP_COST entry of the 3D project and is
            ' used for every cost column.
            Dim CUR_TND As String = MOD_3D_Project.Project3D.DEEP_COST(0).CUR.DES
            I += 1

            ROWS(0, I) = "Name"
            ROWS(1, I) = "Score"
            ROWS(2, I) = "Length"
            ROWS(3, I) = "Cost (" & CUR_TND & ")"
            ROWS(4, I) = "Cost (" & CUR_TND & ")"
            ROWS(5, I) = "Cost (" & CUR_TND & ")"
            ROWS(6, I) = "Cost (" & CUR_TND & ")"

            ''agregar fila por etapA

            w = -1
            For Each l1 In L
                I += 1
                w += 1


                ROWS(0, I) = l1.OwnerNameRef
                ROWS(1, I) = Math.Round(l1.MaxResults.CategoryScore, 3)
                ROWS(2, I) = Math.Round(l1.MaxDamageLengthProduct, 3)
                ROWS(3, I) = Math.Round(l1.MaxDamageCost, 2)
                ROWS(4, I) = Math.Round(l1.MaxReplacementCost, 2)
                ROWS(5, I) = Math.Round(l1.MaxDisruptionCost, 2)
                ' The total is the sum of the three cost maxima, rounded to 3 decimals, while each
                ' part is rounded to 2.
                ROWS(6, I) = Math.Round(l1.MaxDamageCost + l1.MaxReplacementCost + l1.MaxDisruptionCost, 3)
            Next
            Return ROWS
        End Function
    End Class
    ''' <summary>
    ''' One set of node results together with its envelope and cost figures. RES order is the node
    ''' order along the line, and GenerateResultArray relies on that order to accumulate distance.
    ''' </summary>
    Public Class NodeResult3DSET ''data set of results of a set (stage, division, category etc)
        Public StageIndex As Integer
        Public RES As New List(Of NodeResult3d)
        Public MaxResults As New NodeResult3d
        Public DamageLengthProduct As Double
        Public DamageCost As Double
        Public DamageReplacementCost As Double
        Public DisruptionCost As Double
        ''' <summary>
        ''' Rebuilds MaxResults from scratch by folding every node in; a null or empty RES leaves an
        ''' all-zero record.
        ''' </summary>
        Public Sub SetMaxResults()
            MaxResults = New NodeResult3d
            If RES IsNot Nothing Then
                For Each n In RES
                    NodeResult3DSET.PassToMaxFromOtherNode(MaxResults, n)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Folds node o into the running maximum MyMaxRes in place, with mixed rules. POS follows
        ''' the node with the largest signed ShearStrainCOMB, and DIR follows the node with the
        ''' largest Dxyz. Dxy and CategoryScore take the signed maximum, while the displacement
        ''' components, AxialDX and the axial, bending and directional shear strains take the
        ''' largest absolute value. The result can therefore combine values from different nodes.
        ''' For example, a current Displacement.Z of -3 and an o value of -5 give 5.
        ''' </summary>
        Public Shared Sub PassToMaxFromOtherNode(ByRef MyMaxRes As NodeResult3d, ByRef o As NodeResult3d)
            If o.ShearStrainCOMB > MyMaxRes.ShearStrainCOMB Then
                MyMaxRes.POS = o.POS.Clone
                MyMaxRes.ShearStrainCOMB = o.ShearStrainCOMB
            End If
            If o.Dxyz > MyMaxRes.Dxyz Then
                ' Inside this branch o.Dxyz is already the larger value, so Max simply returns it.
                MyMaxRes.Dxyz = Math.Max(MyMaxRes.Dxyz, o.Dxyz)
                MyMaxRes.DIR = o.DIR
            End If

            MyMaxRes.Dxy = Math.Max(MyMaxRes.Dxy, o.Dxy)
            ' Taking Abs of the running value as well keeps the stored component non-negative
            ' after the first fold.
            MyMaxRes.Displacement.X = Math.Max(Math.Abs(MyMaxRes.Displacement.X), Math.Abs(o.Displacement.X))
            MyMaxRes.Displacement.Y = Math.Max(Math.Abs(MyMaxRes.Displacement.Y), Math.Abs(o.Displacement.Y))
            MyMaxRes.Displacement.Z = Math.Max(Math.Abs(MyMaxRes.Displacement.Z), Math.Abs(o.Displacement.Z))
            MyMaxRes.AxialDX = Math.Max(Math.Abs(MyMaxRes.AxialDX), Math.Abs(o.AxialDX))
            MyMaxRes.StrainAxial = Math.Max(Math.Abs(MyMaxRes.StrainAxial), Math.Abs(o.StrainAxial))
            MyMaxRes.StrainBending = Math.Max(Math.Abs(MyMaxRes.StrainBending), Math.Abs(o.StrainBending))
            MyMaxRes.ShearStrainZ = Math.Max(Math.Abs(MyMaxRes.ShearStrainZ), Math.Abs(o.ShearStrainZ))
            MyMaxRes.ShearStrainH = Math.Max(Math.Abs(MyMaxRes.ShearStrainH), Math.Abs(o.ShearStrainH))
            ' Signed comparisons against a fresh record start at 0, so nodes whose Dxy, Dxyz,
            ' ShearStrainCOMB or CategoryScore are all negative leave 0 in that field.
            MyMaxRes.CategoryScore = Math.Max(MyMaxRes.CategoryScore, o.CategoryScore)
        End Sub
        ''' <summary>
        ''' Writes the stage index, the damage product, the envelope, each node as a RES child with
        ''' its position as ID, and then the three costs; ReadXML matches these names.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "NodeResult3DSET")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("StageIndex", StageIndex)
            w.WriteElementString("DamageLengthProduct", DamageLengthProduct)

            MaxResults.WriteToXML(w, "Max", "MaxResults")
            Dim k As Integer

            k = -1
            For Each r In RES
                k += 1
                r.WriteToXML(w, k, "RES")
            Next


            w.WriteElementString("DamageCost", DamageCost)
            w.WriteElementString("DamageReplacementCost", DamageReplacementCost)
            w.WriteElementString("DisruptionCost", DisruptionCost)

            w.WriteEndElement()
        End Sub


        ''' <summary>
        ''' Rebuilds the node list from the RES children in document order. MaxResults reads into
        ''' the existing record, so fields missing from the XML keep their earlier values, and so do
        ''' scalars whose element is missing.
        ''' </summary>
        Public Sub ReadXML(ByRef wx As xml.XmlNodeList)

            RES = New List(Of NodeResult3d)

            For Each blade As XmlNode In wx
                Select Case blade.LocalName

                    Case "StageIndex"
                        StageIndex = CInt(blade.InnerText)
                    Case "MaxResults"
                        MaxResults.ReadXML(blade.ChildNodes)

                    Case "DamageLengthProduct"
                        DamageLengthProduct = CDbl(blade.InnerText)
                    Case "RES"
                        Dim r As New NodeResult3d
                        r.ReadXML(blade.ChildNodes)
                        RES.Add(r)

                    Case "DamageCost"
                        DamageCost = CDbl(blade.InnerText)
                    Case "DamageReplacementCost"
                        DamageReplacementCost = CDbl(blade.InnerText)
                    Case "DisruptionCost"
                        DisruptionCost = CDbl(blade.InnerText)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Builds a profile along the nodes, where X is the running distance from node 0 and Y is
        ''' the quantity chosen by TYPE_RESULT (codes 0 to 12, matching the GetResultYaxis labels).
        ''' Node 0 is paired with itself through Math.Max(i-1,0). If Node_Distance gives 0 for that
        ''' pair and 2 and 3 for the gaps of a three-node set, X runs 0, 2, 5. An unknown code
        ''' returns an empty list.
        ''' </summary>
        Public Function GenerateResultArray(ByRef TYPE_RESULT As Integer, ByRef MyI As ProjectInformation) As List(Of Dpoint)
            Dim RES_COUNT = RES.Count - 1
            Dim MyRESULTS As New List(Of Dpoint)
            Dim dist As Double

            Select Case TYPE_RESULT
                Case 0
                    dist = 0
                    For i = 0 To RES.Count - 1
                        dist += Node_Distance(RES(i).POS, RES(Math.Max(i - 1, 0)).POS)
                        MyRESULTS.Add(New Dpoint With {.X = dist, .Y = RES(i).Dxyz})
                    Next
                Case 1
                    dist = 0
                    For i = 0 To RES.Count - 1
                        dist += Node_Distance(RES(i).POS, RES(Math.Max(i - 1, 0)).POS)
                        MyRESULTS.Add(New Dpoint With {.X = dist, .Y = RES(i).Displacement.Z})
                    Next
                Case 2
                    dist = 0
                    For i = 0 To RES.Count - 1
                        dist += Node_Distance(RES(i).POS, RES(Math.Max(i - 1, 0)).POS)
                        MyRESULTS.Add(New Dpoint With {.X = dist, .Y = RES(i).Dxy})
                    Next
                Case 3
                    dist = 0
                    For i = 0 To RES.Count - 1
                        dist += Node_Distance(RES(i).POS, RES(Math.Max(i - 1, 0)).POS)
                        MyRESULTS.Add(New Dpoint With {.X = dist, .Y = RES(i).Displacement.X})
                    Next
                Case 4
                    dist = 0
                    For i = 0 To RES.Count - 1
                        dist += Node_Distance(RES(i).POS, RES(Math.Max(i - 1, 0)).POS)
                        MyRESULTS.Add(New Dpoint With {.X = dist, .Y = RES(i).Displacement.Y})
                    Next
                Case 5
                    dist = 0
                    For i = 0 To RES.Count - 1
                        dist += Node_Distance(RES(i).POS, RES(Math.Max(i - 1, 0)).POS)
                        ' Strain fractions are scaled by 100 to percent to match the % labels, and
                        ' no rounding is applied here, unlike in the tables.
                        MyRESULTS.Add(New Dpoint With {.X = dist, .Y = RES(i).StrainAxial * 100})
                    Next
                Case 6
                    dist = 0
                    For i = 0 To RES.Count - 1
                        dist += Node_Distance(RES(i).POS, RES(Math.Max(i - 1, 0)).POS)
                        MyRESULTS.Add(New Dpoint With {.X = dist, .Y = RES(i).AxialDX})
                    Next
                Case 7
                    dist = 0
                    For i = 0 To RES.Count - 1
                        dist += Node_Distance(RES(i).POS, RES(Math.Max(i - 1, 0)).POS)
                        MyRESULTS.Add(New Dpoint With {.X = dist, .Y = RES(i).ShearStrainCOMB * 100})
                    Next
                Case 8
                    dist = 0
                    For i = 0 To RES.Count - 1
                        dist += Node_Distance(RES(i).POS, RES(Math.Max(i - 1, 0)).POS)
                        MyRESULTS.Add(New Dpoint With {.X = dist, .Y = RES(i).ShearStrainH * 100})
                    Next
                Case 9
                    dist = 0
                    For i = 0 To RES.Count - 1
                        dist += Node_Distance(RES(i).POS, RES(Math.Max(i - 1, 0)).POS)
                        MyRESULTS.Add(New Dpoint With {.X = dist, .Y = RES(i).ShearStrainZ * 100})
                    Next
                Case 10
                    dist = 0
                    For i = 0 To RES.Count - 1
                        dist += Node_Distance(RES(i).POS, RES(Math.Max(i - 1, 0)).POS)
                        ' Code 10 plots the undisplaced elevation POS.Z.
                        MyRESULTS.Add(New Dpoint With {.X = dist, .Y = RES(i).POS.Z})
                    Next
                Case 11
                    dist = 0
                    For i = 0 To RES.Count - 1
                        ' Code 11 measures both distance and elevation on the displaced positions,
                        ' so its X spacing can differ from the other codes.
                        dist += Node_Distance(RES(i).ReturnDisplacedNode(MyI), RES(Math.Max(i - 1, 0)).ReturnDisplacedNode(MyI))
                        MyRESULTS.Add(New Dpoint With {.X = dist, .Y = RES(i).ReturnDisplacedNode(MyI).Z})
                    Next
                Case 12
                    dist = 0
                    For i = 0 To RES.Count - 1
                        dist += Node_Distance(RES(i).POS, RES(Math.Max(i - 1, 0)).POS)
                        MyRESULTS.Add(New Dpoint With {.X = dist, .Y = RES(i).CategoryScore})
                    Next
            End Select

            Return MyRESULTS
        End Function
        ''' <summary>
        ''' Gives the axis caption for each GenerateResultArray code. Codes 10 and 11 share the
        ''' elevation label with length units, and an unknown code returns a single space.
        ''' </summary>
        Public Shared Function GetResultYaxis(ByRef TYPE_RESULT As Integer, ByRef MyI As ProjectInformation) As String
            Dim MyDES As String = " "
            Select Case TYPE_RESULT
                Case 0
                    MyDES = GREEK_DELTA & ".total (" & MyI.UnitD & ")"
                Case 1
                    MyDES = "Settlement (" & MyI.UnitD & ")"
                Case 2
                    MyDES = GREEK_DELTA & ".horizontal (" & MyI.UnitD & ")"
                Case 3
                    MyDES = GREEK_DELTA & ".X (" & MyI.UnitD & ")"
                Case 4
                    MyDES = GREEK_DELTA & ".Y (" & MyI.UnitD & ")"
                Case 5
                    MyDES = GREEK_Epsilon & ".axial (" & "%" & ")"
                Case 6
                    MyDES = GREEK_DELTA & ".axial " & "(" & MyI.UnitD & ")"
                Case 7
                    MyDES = GREEK_GAMMA & ".combined (" & "%" & ")"
                Case 8
                    MyDES = GREEK_GAMMA & ".horizontal (" & "%" & ")"
                Case 9
                    MyDES = GREEK_GAMMA & ".vertical (" & "%" & ")"

                Case 10
                    MyDES = "EL (" & MyI.UnitL & ")"

                Case 11
                    MyDES = "EL (" & MyI.UnitL & ")"
                Case 12
                    MyDES = "Damage Category Score"
            End Select
            Return MyDES
        End Function
        ''' <summary>
        ''' Sets every node's CategoryScore but does not refresh MaxResults; call SetMaxResults
        ''' afterwards if the envelope must follow.
        ''' </summary>
        Public Sub ResetCategorieScoreToVal(ByRef val As Double)
            For Each o In RES
                o.CategoryScore = val
            Next
        End Sub
        ''' <summary>
        ''' Clears each node's displacement components and its Dxy and Dxyz magnitudes, leaving
        ''' AxialDX, strains, scores and MaxResults unchanged. With Dxyz at 0, ReturnDisplacedNode
        ''' then returns the undisplaced position.
        ''' </summary>
        Public Sub ResetDisplacementsToZero()
            For Each o In RES
                o.Displacement.X = 0
                o.Displacement.Y = 0
                o.Displacement.Z = 0
                o.Dxy = 0
                o.Dxyz = 0
            Next
        End Sub

    End Class
    ''' <summary>
    ''' Result record for one node: position, displacement, derived magnitudes, strains stored as
    ''' fractions, a category score and costs. The same type serves as the envelope record, which
    ''' PassToMaxFromOtherNode fills with magnitudes.
    ''' </summary>
    Public Class NodeResult3d
        Public POS As New Node3D ''usar siempre invdx
        Public Displacement As New Node3D  ''displacement (usar displacement) --> csLV.invDeltaX
        Public Dxyz As Double ''usar siempre invdx
        Public Dxy As Double ''usar siempre invdx
        Public DIR As Double
        Public AxialDX As Double  ''usar siempre invdx
        Public StrainAxial As Double ''1 es 100% 
        Public StrainBending As Double ''1 es 100%
        Public ShearStrainZ As Double ''1 es 100%
        Public ShearStrainH As Double ''1 es 100%
        Public ShearStrainCOMB As Double ''1 es 100%
        Public CategoryScore As Double ''0 a 5
        Public DamageCost As Double
        Public DamageReplacementCost As Double


        ''' <summary>
        ''' Returns POS moved by the displacement scaled by MyI.ConvDX, adding X and Y and
        ''' subtracting Z, so a positive Displacement.Z lowers the node. For example, POS.Z = 10,
        ''' Displacement.Z = 20 and ConvDX = 0.001 give Z = 9.98. When Dxyz is not positive the
        ''' position is returned unmoved, whatever the components hold.
        ''' </summary>
        Public Function ReturnDisplacedNode(ByRef MyI As ProjectInformation) As Node3D
            Dim n As New Node3D
            n = POS.Clone
            If Dxyz > 0 Then
                If Displacement.X = 0 And Displacement.Y = 0 Then
                    n.Z = n.Z - (Displacement.Z * MyI.ConvDX)    ''si los desplazamientos en xy son cero supongo que no hay cambios en x,y
                Else
                    n.X = n.X + (Displacement.X * MyI.ConvDX)
                    n.Y = n.Y + (Displacement.Y * MyI.ConvDX)
                    n.Z = n.Z - (Displacement.Z * MyI.ConvDX)
                End If
            End If
            Return n
        End Function
        ''' <summary>
        ''' Writes POS and Displacement through the MOD_XML helpers, then each scalar as its own
        ''' element; ReadXML expects the element names POS and Displacement for the two points.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "NodeResult3D")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            MOD_XML.WriteNode3DToXML(w, POS, "POS", "POS")
            MOD_XML.WriteNode3DToXML(w, Displacement, "Displacement", "Disp")
            w.WriteElementString("Dxyz", Dxyz)
            w.WriteElementString("Dxy", Dxy)
            w.WriteElementString("DIR", DIR)

            w.WriteElementString("AxialDX", AxialDX)

            w.WriteElementString("StrainAxial", StrainAxial)
            w.WriteElementString("StrainBending", StrainBending)
            w.WriteElementString("ShearStrainZ", ShearStrainZ)
            w.WriteElementString("ShearStrainH", ShearStrainH)
            w.WriteElementString("ShearStrainCOMB", ShearStrainCOMB)
            w.WriteElementString("CategoryScore", CategoryScore)
            w.WriteElementString("DamageCost", DamageCost)
            w.WriteElementString("DamageReplacementCost", DamageReplacementCost)

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Assigns only the fields whose element is present, without resetting the record first, so
        ''' a reused instance keeps old values for any missing element.
        ''' </summary>
        Public Sub ReadXML(ByRef wx As xml.XmlNodeList)

            For Each blade As XmlNode In wx
                Select Case blade.LocalName
                    Case "POS"
                        MOD_XML.ReadNode3DFromXML(blade, POS)
                    Case "Displacement"
                        MOD_XML.ReadNode3DFromXML(blade, Displacement)
                    Case "Dxyz"
                        Dxyz = CDbl(blade.InnerText)
                    Case "Dxy"
                        Dxy = CDbl(blade.InnerText)
                    Case "DIR"
                        DIR = CDbl(blade.InnerText)
                    Case "AxialDX"
                        AxialDX = CDbl(blade.InnerText)
                    Case "StrainAxial"
                        StrainAxial = CDbl(blade.InnerText)
                    Case "StrainBending"
                        StrainBending = CDbl(blade.InnerText)
                    Case "ShearStrainZ"
                        ShearStrainZ = CDbl(blade.InnerText)
                    Case "ShearStrainH"
                        ShearStrainH = CDbl(blade.InnerText)
                    Case "ShearStrainCOMB"
                        ShearStrainCOMB = CDbl(blade.InnerText)
                    Case "CategoryScore"
                        CategoryScore = CDbl(blade.InnerText)
                    Case "DamageCost"
                        DamageCost = CDbl(blade.InnerText)
                    Case "DamageReplacementCost"
                        DamageReplacementCost = CDbl(blade.InnerText)

                End Select

            Next
        End Sub

        ''' <summary>
        ''' Builds a 3-column grid (Result, Units, Max.) indexed (column, row): a header row, nine
        ''' result rows from this record, and a tenth Damage Score x Length row only when
        ''' DamageLProduct is 0 or more. The default -1 leaves that row out and gives ROWS(2, 9)
        ''' instead of ROWS(2, 10).
        ''' </summary>
        Public Function GenerateTable(ByRef MyI As ProjectInformation, Optional DamageLProduct As Double = -1) As String(,)
            Dim nFIL As Integer = 9
            If DamageLProduct >= 0 Then nFIL += 1

            Dim ROWS(2, nFIL) As String


            ROWS(0, 0) = "Result"
            ROWS(1, 0) = "Units"
            ROWS(2, 0) = "Max."

            Dim s As Integer = 0

            s += 1
            ROWS(0, s) = "Category"
            ROWS(1, s) = ""
            ROWS(2, s) = Math.Round(CategoryScore, 3)


            s += 1
            ROWS(0, s) = GREEK_DELTA & ".max"
            ROWS(1, s) = MyI.UnitD
            ROWS(2, s) = Math.Round(Dxyz, MyI.RoundDX + 1)
            s += 1
            ROWS(0, s) = GREEK_DELTA & ".max.xy"
            ROWS(1, s) = MyI.UnitD
            ROWS(2, s) = Math.Round(Dxy, MyI.RoundDX + 1)
            s += 1
            ROWS(0, s) = "Settlement"
            ROWS(1, s) = MyI.UnitD
            ROWS(2, s) = Math.Round(Displacement.Z, MyI.RoundDX + 1)
            s += 1
            ROWS(0, s) = GREEK_DELTA & ".axial"
            ROWS(1, s) = MyI.UnitD
            ROWS(2, s) = Math.Round(AxialDX, MyI.RoundDX + 1)
            s += 1
            ROWS(0, s) = GREEK_Epsilon & ".axial"
            ROWS(1, s) = "micro-strain"
            ROWS(2, s) = Math.Round(StrainAxial * 1000000, 1)

            s += 1
            ROWS(0, s) = GREEK_GAMMA & ".strain.Comb"
            ROWS(1, s) = "%"
            ROWS(2, s) = Math.Round(ShearStrainCOMB * 100, 3)

            s += 1
            ROWS(0, s) = GREEK_GAMMA & ".strain.Vert"
            ROWS(1, s) = "%"
            ROWS(2, s) = Math.Round(ShearStrainZ * 100, 3)

            s += 1
            ROWS(0, s) = GREEK_GAMMA & ".strain.Hor"
            ROWS(1, s) = "%"
            ROWS(2, s) = Math.Round(ShearStrainH * 100, 3)


            ' nFIL is 10 exactly when DamageLProduct was non-negative, so this row fits the array
            ' size chosen above.
            If nFIL = 10 Then
                s += 1
                ROWS(0, s) = "Damage Score x Length"
                ROWS(1, s) = MyI.UnitL
                ' Rounded to 1 decimal here, against 2 or 3 decimals in the list tables.
                ROWS(2, s) = Math.Round(DamageLProduct, 1)
            End If

            Return ROWS
        End Function
    End Class

    ''' <summary>
    ''' Standalone holder of one set of maxima which, unlike LineResults3d, also writes its three
    ''' cost maxima to XML and reads them back.
    ''' </summary>
    Public Class MaxUtilityDamageResult
        Public MaxResults As New NodeResult3d
        Public MaxDamageLengthProduct As Double
        Public MaxDamageCost As Double
        Public MaxReplacementCost As Double
        Public MaxDisruptionCost As Double
        ''' <summary>
        ''' The envelope is written under the name MaxResults, and only when it is present; the
        ''' damage product and the three costs are always written.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional GENNAME As String = "MaxUtilityDamageResult")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("MaxDamageLengthProduct", MaxDamageLengthProduct)
            If MaxResults IsNot Nothing Then
                MaxResults.WriteToXML(w, "Max", "MaxResults")
            End If
            w.WriteElementString("MaxDamageCost", MaxDamageCost)
            w.WriteElementString("MaxReplacementCost", MaxReplacementCost)
            w.WriteElementString("MaxDisruptionCost", MaxDisruptionCost)
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Resets MaxResults and MaxDamageLengthProduct before reading, but overwrites the cost
        ''' fields only when their element appears, so otherwise they keep their earlier values.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            MaxResults = New NodeResult3d
            MaxDamageLengthProduct = 0

            For Each blade As XmlNode In wn
                Select Case blade.LocalName
                    Case "MaxDamageLengthProduct"
                        MaxDamageLengthProduct = CDbl(blade.InnerText)
                    Case "MaxResults"
                        MaxResults.ReadXML(blade.ChildNodes)
                    Case "MaxDamageCost"
                        MaxDamageCost = CDbl(blade.InnerText)
                    Case "MaxReplacementCost"
                        MaxReplacementCost = CDbl(blade.InnerText)
                    Case "MaxDisruptionCost"
                        MaxDisruptionCost = CDbl(blade.InnerText)
                End Select

            Next
        End Sub
    End Class
End Module
End Namespace
