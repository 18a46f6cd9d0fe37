' Defines the reinforcement and prestress data types for concrete sections, along with routines
' that read section rebars from XML, fill DataGridView rows, total longitudinal steel area,
' summarise layouts as text, parse "RE" dimension strings and copy layers. ReinforcementLayer
' writes itself as one delimited line with ToString, and FromString reads the same fields back in
' the same order by moving a shared cursor through the text. ReadSectionRebarsXML rebuilds the
' top, bottom, left and right sets as single-element arrays and then fills their rebars.
' UpdateMultipleConcreteSectionsGrid adds one row per section and calls UpdateDataGridRowFromSlab
' to fill a fixed column order.
Imports System.Xml

Imports System.Runtime.InteropServices

Namespace DEEPEX2014
Partial Module MOD_ConcreteSections

#Region "Classes for reinforcement"

    Public Class ReinforcementLayer
        Public IsCircular As Boolean
        Public R As MOD_Concrete.Rebar
        Public c As Double
        Public nBars As Integer
        Public cIsToOuter As Boolean
        Public X1 As Double
        Public Y1 As Double
        Public X2 As Double
        Public Y2 As Double
        Public RA As Double
        Public ang1 As Double
        Public ang2 As Double
        Public Placement As Integer

        ''' <summary>
        ''' Writes every field in a fixed order, each followed by DIVS, except Placement, which ends
        ''' the line with vbNewLine. FromString depends on this exact order, so any field added here
        ''' must be added at the same position there.
        ''' </summary>
        Public Overloads Function ToString(ByRef MyVER As Double, ByRef DIVS As String) As String
            Dim a As String = ""
            a = a & IsCircular & DIVS
            ' An empty rebar name is replaced by a single space so the name field is never blank
            ' between two delimiters. This also changes R.Name on this layer itself, not only in
            ' the output text.
            If R.Name = "" Then R.Name = " "
            a = a + R.Name + DIVS
            a = a & R.Ast & DIVS
            a = a & R.D & DIVS
            a = a & R.Standard & DIVS
            a = a & c & DIVS
            a = a & nBars & DIVS
            a = a & cIsToOuter & DIVS
            a = a & X1 & DIVS
            a = a & Y1 & DIVS
            a = a & X2 & DIVS
            a = a & Y2 & DIVS
            a = a & RA & DIVS
            a = a & ang1 & DIVS
            a = a & ang2 & DIVS
            a = a & Placement & vbNewLine
            Return a
        End Function

        ''' <summary>
        ''' Reads the fields in the same order ToString writes them. n is passed ByRef to each call,
        ''' so each read continues where the previous one stopped, and the text is converted by
        ''' assignment to each field's type.
        ''' </summary>
        Public Sub FromString(ByRef s As String, ByRef n As Integer, ByRef MyVER As Double, ByRef DIVS As String)
            IsCircular = GetTextToCharNew(s, n, DIVS)
            R.Name = GetTextToCharNew(s, n, DIVS)
            R.Ast = GetTextToCharNew(s, n, DIVS)
            R.D = GetTextToCharNew(s, n, DIVS)
            R.Standard = GetTextToCharNew(s, n, DIVS)
            c = GetTextToCharNew(s, n, DIVS)
            nBars = GetTextToCharNew(s, n, DIVS)
            cIsToOuter = GetTextToCharNew(s, n, DIVS)
            X1 = GetTextToCharNew(s, n, DIVS)
            Y1 = GetTextToCharNew(s, n, DIVS)
            X2 = GetTextToCharNew(s, n, DIVS)
            Y2 = GetTextToCharNew(s, n, DIVS)
            RA = GetTextToCharNew(s, n, DIVS)
            ang1 = GetTextToCharNew(s, n, DIVS)
            ang2 = GetTextToCharNew(s, n, DIVS)
            ' The last field is read up to vbCr, because ToString ends the line with vbNewLine (CR
            ' LF) rather than DIVS.
            Placement = GetTextToCharNew(s, n, vbCr)
        End Sub
    End Class

    Public Class ReinforcementSet
        Public R As MOD_Concrete.Rebar
        Public N As Double
        Public C As Double
        Public Ast As Double
        Public UseSpacing As Boolean
        Public Space As Double
        Public Placement As Integer
        Public L1 As Double
        Public L2 As Double
        Public OffsetX As Double
        Public Use As Boolean = True

        ''' <summary>
        ''' Copies each of the eleven fields one by one, including Use, which otherwise defaults to
        ''' True on a new set.
        ''' </summary>
        Public Function clone() As ReinforcementSet
            Dim a As New ReinforcementSet
            a.R = R
            a.N = N
            a.C = C
            a.Ast = Ast
            a.UseSpacing = UseSpacing
            a.Space = Space
            a.Placement = Placement
            a.L1 = L1
            a.L2 = L2
            a.OffsetX = OffsetX
            a.Use = Use
            Return a
        End Function
    End Class

#End Region

#Region "Prestress variables"

    Partial Public Class PrestressParameters
        Public PrestressType As Integer    '1: pre-tensioned. 2: post-tensioned.

        ''' <summary>
        ''' 0: steel, 1: stainless steel, 2: CFRP
        ''' </summary>
        Public PrestressMatType As Integer

        Public PrestressMatIndex As Integer
        Public Const MatTypeSteel As Integer = 0
        Public Const MatStainlessSteel As Integer = 1
        Public Const MatTypeCFRP As Integer = 2

        Public PrestressBarIndex As Integer
        Public PrestressBarLayout As Integer '0: circular, 1: area, 2: rectangle
        Public PrestressBar_D As Double
        Public PrestressBar_B As Double
        Public PrestressBar_cToOuter As Double
        Public PrestressSet_NbarsX As Integer = 4
        Public PrestressSet_NbarsY As Integer = 2

        Public PrestressStrands As New List(Of ReinforcementLayer)

        ''' <summary>
        ''' The default equals 200/3, which is two thirds expressed as a percentage.
        ''' </summary>
        Public StrengthPercentAtJacking As Double = 66.66666666666667
        Public jackAtStressLimit As Boolean
        Public jackPercentage As Double
        Public ti As Double = 1 'Pretension time [days]
        Public td As Double = 120 'Debonding [days]
        Public tf As Double = 10000 'final time [days]
        Public CE As Double = 1
        Public H As Double = 75 'RH [%]

        ''' <summary>
        ''' The codes match MatTypeSteel, MatStainlessSteel and MatTypeCFRP. Any other value returns
        ''' an empty string.
        ''' </summary>
        Public Function ReturnMatDescribe() As String
            Select Case PrestressMatType
                Case 1 : Return "Stainless steel"
                Case 0 : Return "Steel"
                Case 2 : Return "CFRP"
            End Select
            Return ""
        End Function


        ''' <summary>
        ''' Maps an index by range: up to 2 gives CFRP (2), 3 or 4 gives stainless steel (1), and 5
        ''' or more gives steel (0). Negative indices also give CFRP. For example, index 3 returns
        ''' 1.
        ''' </summary>
        Public Shared Function ReturnPrestressMatOnBarIndex(ByRef MAT_TYPE_PRESTRESS_INDEX As Integer) As Integer
            If MAT_TYPE_PRESTRESS_INDEX <= 2 Then Return 2 'CFRP
            If MAT_TYPE_PRESTRESS_INDEX <= 4 Then Return 1 'St
            Return 0
        End Function

        Public Function ReturnReinfDescribe(ByRef MyI As MODprojectInfo.ProjectInformation) As String
            ' The index is clamped at 0 so that an unset index of -1 reads the first entry. The
            ' lookup runs before the Select, even for the user layout, which does not use the
            ' name.
            Dim PrestRebarName As String = MOD_PrestressedReinforcement.PrestressedReinforcements(Math.Max(PrestressBarIndex, 0)).R.Name
            Select Case PrestressBarLayout
                Case 0 'Circle
                    Return "Circular: " & Math.Round(PrestressBar_D, MyI.RoundDX) & MyI.UnitD & ", " & PrestressSet_NbarsX & "/" & PrestRebarName
                Case 2 'RE
                    ' Because & binds more loosely than +, NbarsY + 2 is added first. With the
                    ' defaults NbarsX = 4 and NbarsY = 2, the text reads "4x4/name".
                    Return "RE: " & Math.Round(PrestressBar_D, MyI.RoundDX) & MyI.UnitD & "x" & Math.Round(PrestressBar_B, MyI.RoundDX) & MyI.UnitD & ", " & PrestressSet_NbarsX & "x" & PrestressSet_NbarsY + 2 & "/" & PrestRebarName
                Case 1 'Square area
                    ' The square area layout has only one dimension, so PrestressBar_D is printed
                    ' for both sides.
                    Return "RE: " & Math.Round(PrestressBar_D, MyI.RoundDX) & MyI.UnitD & "x" & Math.Round(PrestressBar_D, MyI.RoundDX) & MyI.UnitD & ", " & PrestressSet_NbarsX & "/" & PrestRebarName
                Case 3 'User
                    Return "User strand layout"
            End Select
            Return ""
        End Function
    End Class

#End Region

#Region "Read/write from files"

    ''' <summary>
    ''' Walks the child nodes in document order. Each named child updates one part of SC, and
    ''' unknown names are ignored.
    ''' </summary>
    Sub ReadSectionRebarsXML(ByRef xL As XmlNode, ByRef SC As ConcreteSection)
        Dim x As XmlNode
        For Each x In xL.ChildNodes
            Select Case x.LocalName
                Case "RebarNumbers" '*** Semplified layouts
                    ' Each side is reset to a single new set, which drops any extra layers. If
                    ' this node comes after "Rtop" and the other side nodes, the rebars already
                    ' read into them are lost, so it must precede them.
                    ReDim SC.RStop(0)
                    ReDim SC.RSbot(0)
                    ReDim SC.RSleft(0)
                    ReDim SC.RSright(0)
                    SC.RStop(0) = New ReinforcementSet
                    SC.RSbot(0) = New ReinforcementSet
                    SC.RSleft(0) = New ReinforcementSet
                    SC.RSright(0) = New ReinforcementSet
                    Dim lN As Integer
                    For j = 0 To x.ChildNodes.Count - 1
                        Select Case x.ChildNodes(j).LocalName
                            Case "NRtop"
                                ' The count passes through the Integer lN before being stored in
                                ' the Double N, so fractional text is rounded to a whole number.
                                lN = x.ChildNodes(j).InnerText
                                SC.RStop(0).N = lN
                            Case "NRbot"
                                lN = x.ChildNodes(j).InnerText
                                SC.RSbot(0).N = lN
                            Case "NRleft"
                                lN = x.ChildNodes(j).InnerText
                                SC.RSleft(0).N = lN
                            Case "NRright"
                                lN = x.ChildNodes(j).InnerText
                                SC.RSright(0).N = lN

                        End Select
                    Next
                Case "Rtop"
                    ' Writes into element 0 of the side array, so that element must already exist,
                    ' normally created by "RebarNumbers".
                    ReadRebarsXML(x, SC.RStop(0).R)
                Case "RBot"
                    ReadRebarsXML(x, SC.RSbot(0).R)
                Case "RLeft"
                    ReadRebarsXML(x, SC.RSleft(0).R)
                Case "RRight"
                    ReadRebarsXML(x, SC.RSright(0).R)
                Case "Rv" 'This is the one that may be updated
                    ReadRebarsXML(x, SC.Rv)
                Case "N_stirrup_legs"
                    SC.N_stirrup_legs = x.InnerText
                Case "UserBarSettings"
                    SC.ReadUserBarSettingsXML(x)
            End Select
        Next
    End Sub

#End Region

#Region "Transltaion functions"

    ''' <summary>
    ''' Update any DataGridView that contains reinforcement information from the slab list. Is is NOT linked to the structure.
    ''' </summary>
    ''' <param name="D"></param>
    ''' <param name="SL"></param>
    ''' <param name="Lsect"></param>
    ''' <param name="ResetRowsB"></param>
    ''' <remarks></remarks>
    Sub UpdateMultipleConcreteSectionsGrid(ByRef D As DataGridView, ByRef SL() As ConcreteSection, ByRef Lsect() As Double, ByRef ResetRowsB As Boolean)
        Dim i As Integer
        Dim L As Integer
        Dim iR As Integer
        ' iR holds the index of the last filled row. A reset starts it at -1, so the first section
        ' goes to row 0. Otherwise new sections are placed after the existing rows.
        If ResetRowsB = True Then 'Remove rows. If not, only update it
            Try
                D.Rows.Clear()
                iR = -1
            Catch ex As Exception
                iR = -1
            End Try
        Else
            Try
                iR = D.Rows.Count - 1
            Catch ex As Exception
                iR = -1
            End Try
        End If
        Try
            L = SL.GetUpperBound(0)
            For i = 0 To L
                ' All rows are added first and filled afterwards. If filling stops early, the
                ' remaining added rows stay blank.
                D.Rows.Add() 'Add a row every time
            Next
            For i = 0 To L
                iR = iR + 1
                ' Column 0 holds the section position Lsect(i), and UpdateDataGridRowFromSlab
                ' fills from column 1 on. Lsect needs at least as many entries as SL. Any
                ' exception ends the filling without notice.
                D.Item(0, iR).Value = Lsect(i)
                UpdateDataGridRowFromSlab(D, iR, SL(i), 1)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Update any DataGridView that contains reinforcement information from the slab list. Is is linked to the slab""
    ''' </summary>
    ''' <param name="D"></param>
    ''' <param name="SL"></param>
    ''' <remarks></remarks>
    Sub UpdateDataGridRowFromSlab(ByRef D As DataGridView, ByRef iR As Integer, ByRef SL As ConcreteSection, ByRef iC As Integer)
        ' Fourteen cells are written from column iC: top and bottom first-layer name, count, area
        ' and cover; a 0/1 flag for shear bars; shear bar name and area; Sh; Sv; and the
        ' multiple-layer flag. With iC = 1, the grid needs at least 15 columns. Only layer 0 of
        ' the top and bottom sets is shown.
        Dim k As Integer = iC  'Start write from beginning of cell
        D.Item(k, iR).Value = SL.RStop(0).R.Name : k += 1
        D.Item(k, iR).Value = SL.RStop(0).N.ToString : k += 1
        D.Item(k, iR).Value = SL.RStop(0).Ast.ToString : k += 1
        D.Item(k, iR).Value = SL.RStop(0).C.ToString : k += 1

        D.Item(k, iR).Value = SL.RSbot(0).R.Name : k += 1
        D.Item(k, iR).Value = SL.RSbot(0).N.ToString : k += 1
        D.Item(k, iR).Value = SL.RSbot(0).Ast.ToString : k += 1
        D.Item(k, iR).Value = SL.RSbot(0).C.ToString : k += 1
        ' The flag is 0 when the shear bar area is zero and 1 otherwise, so a grid reader can tell
        ' whether shear reinforcement is present.
        If SL.Rv.Ast = 0 Then
            D.Item(k, iR).Value = 0
        Else
            D.Item(k, iR).Value = 1
        End If : k += 1
        D.Item(k, iR).Value = SL.Rv.Name : k += 1
        D.Item(k, iR).Value = SL.Rv.Ast.ToString : k += 1
        D.Item(k, iR).Value = SL.Sh.ToString : k += 1
        D.Item(k, iR).Value = SL.Sv.ToString : k += 1
        If SL.UseMultipleLayers Then
            D.Item(k, iR).Value = 1
        Else
            D.Item(k, iR).Value = 0
        End If

    End Sub

    ''' <summary>
    ''' Sums the bar area times the bar count over every top set, and over every bottom set unless
    ''' the section is circular. For example, top 4 × 2.01 plus bottom 3 × 3.14 gives 8.04 + 9.42 =
    ''' 17.46. A circular section counts only the top sets.
    ''' </summary>
    Function Slab_LongArea_RC(ByRef S As ConcreteSection, ByRef IsCircular As Boolean) As Double
        Dim Tot1 As Double
        Dim Tot2 As Double
        Dim i As Integer
        Try
            For i = 0 To S.RStop.GetUpperBound(0)
                Tot1 = Tot1 + S.RStop(i).R.Ast * S.RStop(i).N
            Next
        Catch ex As Exception
        End Try
        ' If the bottom loop fails, its total is reset to 0. A failure in the top loop instead
        ' keeps the partial sum reached so far.
        If IsCircular = False Then
            Try
                For i = 0 To S.RSbot.GetUpperBound(0)
                    Tot2 = Tot2 + S.RSbot(i).R.Ast * S.RSbot(i).N
                Next
            Catch ex As Exception
                Tot2 = 0
            End Try
        End If
        Slab_LongArea_RC = Tot2 + Tot1
    End Function

    ''' <summary>
    ''' Get a string that synthetize the reinforcement layout
    ''' </summary>
    ''' <param name="S"></param>
    ''' <returns></returns>
    Function Slab_ReturnReinforcementString_RC(ByRef S As ConcreteSection, ByRef tempSpace As String, ByRef IsCircularB As Boolean) As String
        ' Builds one line per layer, for example "Top layer 1: 4 bars, name", each prefixed by
        ' tempSpace. If neither loop appends anything, S1 is still Nothing and the function
        ' returns Nothing rather than an empty string.
        Dim i As Integer
        Dim S1 As String
        Try
            For i = 0 To S.RStop.GetUpperBound(0)
                S1 = S1 + tempSpace + "Top layer " & i + 1 & ": " & S.RStop(i).N & " bars, " & S.RStop(i).R.Name + vbNewLine
            Next
        Catch ex As Exception
        End Try
        If IsCircularB = False Then
            Try
                For i = 0 To S.RSbot.GetUpperBound(0)
                    S1 = S1 + tempSpace + "Bot layer " & i + 1 & ": " & S.RSbot(i).N & " bars, " & S.RSbot(i).R.Name + vbNewLine
                Next
            Catch ex As Exception
            End Try
        End If
        Slab_ReturnReinforcementString_RC = S1
    End Function

    ''' <summary>
    ''' The text is upper-cased and the two characters after its start are skipped. For "RE300X500",
    ''' J = 5, the first number "300" goes to H and "500" goes to Bf. Web width equals Bf, and A and
    ''' Ixx are those of a solid Bf × H rectangle, with Ixx = Bf·H³/12.
    ''' </summary>
    Function Slab_GetFromREString_RC(ByRef S As ConcreteSection, ByRef e As String, ByRef MyI As ProjectInformation)  'Assign from a string that defines a steel profile with three numbers at the end (US values in the end)
        Dim J As Integer
        Dim a As String
        Try
            e = e.ToUpper
            If e.StartsWith("RE") = True Then
                J = e.IndexOf("X", 1)
                a = e.Substring(2, J - 2)
                ' Each number is scaled by the ratio of UnitConvert(0).Dx to the project unit
                ' system's Dx and rounded to two decimals. The other branch uses UnitConvert(1) as
                ' the source unit instead.
                S.H = Math.Round(a * UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx, 2) 'Ok, assign
                a = e.Substring(J + 1, e.Length - J - 1)
                S.Bf = Math.Round(a * UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx, 2) 'Ok, assign
                S.Tw = S.Bf
                S.A = S.Bf * S.H
                S.Ixx = S.Bf * S.H ^ 3 / 12
            Else
                'no real concrete profile section in US. will use mm, then convert
                J = e.IndexOf("X", 1)
                a = e.Substring(2, J - 2)
                S.H = Math.Round(a * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx, 2) 'Ok, assign
                a = e.Substring(J + 1, e.Length - J - 1)
                S.Bf = Math.Round(a * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx, 2) 'Ok, assign
                S.Tw = S.Bf
                S.A = S.Bf * S.H
                S.Ixx = S.Bf * S.H ^ 3 / 12
            End If
        Catch ex As Exception
        End Try

    End Function

#End Region


    ''' <summary>
    ''' Builds a new layer field by field. Rebar name, area, diameter and standard are set member by
    ''' member on the new layer's R rather than by assigning R as a whole.
    ''' </summary>
    Function copyReinforcmentLayer(ByVal old As ReinforcementLayer)
        Dim a As New ReinforcementLayer
        a.X1 = old.X1
        a.Y1 = old.Y1
        a.X2 = old.X2
        a.Y2 = old.Y2
        a.Placement = old.Placement
        a.nBars = old.nBars
        a.cIsToOuter = old.cIsToOuter
        a.c = old.c
        a.IsCircular = old.IsCircular
        a.R.Ast = old.R.Ast
        a.R.D = old.R.D
        a.R.Name = old.R.Name
        a.R.Standard = old.R.Standard
        a.ang1 = old.ang1 : a.ang2 = old.ang2
        a.IsCircular = old.IsCircular
        a.RA = old.RA
        Return a
    End Function

End Module
End Namespace
