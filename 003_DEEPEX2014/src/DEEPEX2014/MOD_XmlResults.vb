' Builds and stores rows of formula markup for calculation reports. Each MyXML_Result instance
' keeps an ordered list of strings in MyRow. Most Add_ methods concatenate their arguments into
' one <row> fragment and append it. A row is made of <c> cells, <x> text runs, <s> runs that hold
' the subscript arguments, <e> runs that hold the exponent arguments, and <f> fractions whose <n>
' and <d> parts hold the numerator and denominator arguments. The Return_ functions build the same
' kinds of fragment without the <row> wrapper, so callers can combine them, for example through
' Add_GenericEquations. The shared write and read routines turn lists or arrays of instances into
' MyXML_Result elements and back, and RedimPreserveMyXML resizes a two-dimensional array of them.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_XmlResults

    ''' <summary>
    ''' Every argument is inserted verbatim into a single-quoted v attribute, so values must not
    ''' contain an apostrophe, which would end the attribute; Add_Table strips apostrophes for this
    ''' reason. The builders call MyRow.Add without a Nothing check and rely on the field
    ''' initializer to have created the list. All string parameters are ByRef but are never
    ''' assigned, so callers' variables are left unchanged and literals are passed through
    ''' temporaries.
    ''' </summary>
    Public Class MyXML_Result
        ''' <summary>
        ''' Holds the rows in the order they were added, one entry per builder call, while Add_Table
        ''' adds one entry per non-empty table line. SaveToXML writes them in this order and ReadXML
        ''' restores them in document order. The list starts empty, and ReadXML recreates it if it
        ''' has been set to Nothing.
        ''' </summary>
        Public MyRow As New List(Of String)

        ''' <summary>
        ''' Grows or shrinks the first dimension to upper bound newFirstDimSize and keeps the second
        ''' dimension, because ReDim Preserve in Visual Basic can only change the last dimension of
        ''' an array. The new array is handed back through the ByRef parameter, so the caller's
        ''' variable points at it afterwards, and any other variable still holding the old array
        ''' keeps the old size.
        ''' </summary>
        Public Shared Sub RedimPreserveMyXML(ByRef xmlArray As MyXML_Result(,), ByVal newFirstDimSize As Integer)

            ' With no existing array, a (newFirstDimSize + 1) by 1 array is created and the method
            ' returns before the fill loop. In this case every element is still Nothing, so the
            ' caller has to create the instances before using them.
            If xmlArray Is Nothing Then
                ReDim xmlArray(newFirstDimSize, 0)
                Exit Sub
            End If

            ' Upper bounds, not lengths: an array declared (4, 2) reports 4 here and 2 on the next
            ' line, so the copy loops below run inclusive of these values.
            Dim oldFirstDimSize As Integer = xmlArray.GetUpperBound(0)
            Dim secondDimSize As Integer = xmlArray.GetUpperBound(1)
            ' Visual Basic array bounds are inclusive, so the new array has newFirstDimSize + 1
            ' rows and secondDimSize + 1 columns, and the second dimension keeps its old size.
            Dim y As MyXML_Result(,) = New MyXML_Result(newFirstDimSize, secondDimSize) {}
            ' Only the rows present in both arrays are copied. Example: an old upper bound of 4
            ' with a new one of 2 copies rows 0 to 2 and drops rows 3 and 4. An old upper bound of
            ' 4 with a new one of 7 copies rows 0 to 4 and leaves rows 5 to 7 for the fill loop.
            Dim lastDimSize As Integer = System.Math.Min(oldFirstDimSize, newFirstDimSize)

            For i As Integer = 0 To lastDimSize
                For j As Integer = 0 To secondDimSize
                    ' References are copied, not objects, so the old and new arrays share the same
                    ' instances, and a change through either array is seen through both.
                    y(i, j) = xmlArray(i, j)
                Next
            Next

            ' This is only necessary if the array contains objects rather than primitive types
            For i As Integer = 0 To y.GetUpperBound(0)
                ' After the copy, every slot that is still Nothing gets a fresh instance with an
                ' empty MyRow. This covers the added rows and any old slots that were already
                ' Nothing, so no element of the resized array is Nothing.
                For J As Integer = 0 To y.GetUpperBound(1)
                    If y(i, J) Is Nothing Then
                        y(i, J) = New MyXML_Result
                    End If

                Next

            Next

            ' Assigning to the ByRef parameter is the only way the resized array reaches the
            ' caller; without this line the work above would be lost.
            xmlArray = y
        End Sub

        ''' <summary>
        ''' Writes a wrapper element named GENNAME with an ID attribute and, for each list item in
        ''' order, one child element written by SaveToXML. A Nothing list still produces the empty
        ''' wrapper, which ReadXMLArray later reads back as no items.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of MyXML_Result), ByRef ID As String, Optional ByRef GENNAME As String = "MyXML_ResultList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            If L IsNot Nothing Then
                ' The counter starts at -1 so that the first item gets ID 0. IDs are therefore
                ' zero-based positions in the list.
                Dim count As Integer = -1
                For Each EE As MyXML_Result In L
                    count = count + 1
                    ' The Integer counter is converted into the String ID parameter, which gives
                    ' IDs "0", "1" and so on. ReadXMLArray never reads these IDs; it relies on
                    ' element order alone.
                    EE.SaveToXML(w, count)
                Next
            End If
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Produces the same XML as WriteXMLlist, but from a one-dimensional array. Either form can
        ''' be read back by ReadXMLArray, and both use the same default wrapper name.
        ''' </summary>
        Public Shared Sub WriteXMLArray(ByRef w As XmlWriter, ByRef L() As MyXML_Result, ByRef ID As String, Optional ByRef GENNAME As String = "MyXML_ResultList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            If L IsNot Nothing Then
                ' As in the list version, the first element gets ID 0. For an array of three items
                ' this writes children with IDs 0, 1 and 2 inside the wrapper.
                Dim count As Integer = -1
                For Each EE As MyXML_Result In L
                    count = count + 1
                    EE.SaveToXML(w, count)
                Next
            End If
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Rebuilds an array from the child nodes of a wrapper written by WriteXMLlist or
        ''' WriteXMLArray; callers pass the wrapper's ChildNodes. Nodes whose local name is not
        ''' MyXML_Result are skipped, including whitespace text nodes and elements that SaveToXML
        ''' wrote under a different GENNAME.
        ''' </summary>
        Public Shared Sub ReadXMLArray(ByRef wn As XmlNodeList, ByRef L() As MyXML_Result)
            ' Any array the caller held is discarded first. If no matching node is found, L stays
            ' Nothing rather than becoming an empty array, so callers must test for Nothing before
            ' reading it.
            L = Nothing
            Dim myCntr As Integer = -1
            For Each n As XmlNode In wn
                Select Case n.LocalName
                    Case "MyXML_Result"
                        ' The counter is the upper bound of the array after each match, so three
                        ' matching nodes leave it at 2.
                        myCntr = myCntr + 1
                        ' The array grows by one slot for each matching node, which keeps the
                        ' items in document order. ReDim Preserve also works on a Nothing array,
                        ' so the first match needs no special case.
                        ReDim Preserve L(myCntr)
                        L(myCntr) = New MyXML_Result
                        ' Each new item parses only its own children, and ReadXML keeps only the
                        ' MyRow elements among them.
                        L(myCntr).ReadXML(n.ChildNodes)

                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes this instance as an element named GENNAME with one MyRow child per stored string.
        ''' The default name is the one ReadXMLArray looks for. WriteElementString escapes the
        ''' markup characters in each string, so the row markup is stored as text content, not as
        ''' nested elements, and ReadXML gets the string back through InnerText.
        ''' </summary>
        Public Sub SaveToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "MyXML_Result")
            ' Write our XML
            w.WriteStartElement(GENNAME)
            ' The ID is written as given; callers in this file pass the item's zero-based
            ' position.
            w.WriteAttributeString("ID", ID)
            ' A Nothing list produces an element with no children instead of failing.
            If MyRow IsNot Nothing Then
                For Each S As String In MyRow
                    w.WriteElementString("MyRow", S)
                Next
            End If

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Replaces the current rows with the text of every child named MyRow, in document order;
        ''' other children are ignored. A node list with no MyRow children leaves MyRow empty, or
        ''' Nothing if it was already Nothing.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)

            If MyRow IsNot Nothing Then
                ' Clearing keeps the same list object, so any other reference to this list also
                ' sees the reloaded rows.
                MyRow.Clear()
            End If

            For Each n As XmlNode In wn
                ' LocalName ignores any namespace prefix, so a prefixed MyRow element matches as
                ' well.
                Select Case n.LocalName
                    Case "MyRow"
                        If MyRow Is Nothing Then
                            MyRow = New List(Of String)
                        End If
                        ' InnerText returns the unescaped text, which turns the escaped content
                        ' written by SaveToXML back into the original row markup string.
                        MyRow.Add(n.InnerText)
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Builds a single-cell row that reads PARAM = PARAM1 sign2 PARENTHESES2 PARAM2 sign3
        ''' PARAM3 PARENTHESES3, followed by the outer exponent exp and then = MyVAL ENDnote.
        ''' Example: sign2 "+", PARENTHESES2 "(", sign3 "-", PARENTHESES3 ")" and exp "2" give runs
        ''' for PARAM1, then + (PARAM2, then - PARAM3, then ) with 2 as its exponent.
        ''' </summary>
        Public Sub Add_ThreeParameterMergeExternalPower(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef exp1 As String, ByRef sign2 As String, ByRef PARENTHESES2 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef exp2 As String, ByRef sign3 As String, ByRef PARAM3 As String, ByRef Subscr3 As String, ByRef exp3 As String, ByRef PARENTHESES3 As String, ByRef exp As String, ByRef MyVAL As String, ByRef ENDnote As String)
            ' The subscript of PARAM is always written, even when it is empty, while the operand
            ' subscripts and exponents below are written only when they are non-empty.
            Dim T As String = "<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/>"
            T = T & "<x v='= " & PARAM1 & "'/>"
            If Subscr1 <> "" Then T = T & "<s v='" & Subscr1 & "'/>"
            If exp1 <> "" Then T = T & "<e v='" & exp1 & "'/>"
            ' The space after each self-closing tag stays in the stored string as a character
            ' between elements. It is part of the markup that SaveToXML writes.
            T = T & "<x v=' " & sign2 & PARENTHESES2 & PARAM2 & " '/> "
            If Subscr2 <> "" Then T = T & "<s v='" & Subscr2 & "'/>"
            If exp2 <> "" Then T = T & "<e v='" & exp2 & "'/>"
            T = T & "<x v=' " & sign3 & PARAM3 & "'/> "
            If Subscr3 <> "" Then T = T & "<s v='" & Subscr3 & "'/>"
            If exp3 <> "" Then T = T & "<e v='" & exp3 & "'/>"
            T = T & "<x v='" & PARENTHESES3 & "'/> "
            If exp <> "" Then T = T & "<e v='" & exp & "'/>"
            T = T & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            ' Appends exactly one row; nothing is returned, and the caller reads the result
            ' through MyRow.
            MyRow.Add(T)
        End Sub
        ''' <summary>
        ''' Same layout as the three-operand version with the third operand removed. PARENTHESES2
        ''' opens before PARAM2, and PARENTHESESEND has its own run before the outer exponent exp.
        ''' </summary>
        Public Sub Add_TwoParameterMergeExternalPower(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef exp1 As String, ByRef sign2 As String, ByRef PARENTHESES2 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef exp2 As String, ByRef PARENTHESESEND As String, ByRef exp As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim T As String = "<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/>"
            T = T & "<x v='= " & PARAM1 & "'/>"
            If Subscr1 <> "" Then T = T & "<s v='" & Subscr1 & "'/>"
            If exp1 <> "" Then T = T & "<e v='" & exp1 & "'/>"
            T = T & "<x v=' " & sign2 & PARENTHESES2 & PARAM2 & " '/> "
            If Subscr2 <> "" Then T = T & "<s v='" & Subscr2 & "'/>"
            If exp2 <> "" Then T = T & "<e v='" & exp2 & "'/>"
            T = T & "<x v='" & PARENTHESESEND & "'/> "
            If exp <> "" Then T = T & "<e v='" & exp & "'/>"
            T = T & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(T)
        End Sub
        ''' <summary>
        ''' Writes PARAM = Min(PARAM1, PARAM2)= MyVAL ENDnote in one cell, and every subscript run
        ''' is emitted even when empty. All parameters after PARAM are optional, so a call with only
        ''' a label and a value still yields a full row with empty operand runs.
        ''' </summary>
        Public Sub Add_TwoParameterMinComma(ByRef PARAM As String, Optional ByRef Subscr As String = "", Optional ByRef PARAM1 As String = "", Optional ByRef Subscr1 As String = "", Optional ByRef PARAM2 As String = "", Optional ByRef Subscr2 As String = "", Optional ByRef MyVAL As String = "", Optional ByRef ENDnote As String = "")
            MyRow.Add("<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/><x v='= Min(" & PARAM1 & "'/><s v='" & Subscr1 & "'/><x v=', " & PARAM2 & "'/><s v='" & Subscr2 & "'/><x v=')= " & MyVAL & " " & ENDnote & "'/></c></row>")
        End Sub
        ''' <summary>
        ''' PARAM = PARAM1 + PARAM2 = MyVAL ENDnote in one cell, with all three subscript runs
        ''' always written.
        ''' </summary>
        Public Sub Add_TwoParameterAdd(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef MyVAL As String, ByRef ENDnote As String)
            MyRow.Add("<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/><x v='= " & PARAM1 & "'/><s v='" & Subscr1 & "'/><x v='+ " & PARAM2 & "'/><s v='" & Subscr2 & "'/><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>")
        End Sub
        ''' <summary>
        ''' Adds a numeric substitution between the symbols and the result. The &amp; operator turns
        ''' the Doubles into text using the current culture: VAL1 2.5 and VAL2 3 give "= 2.5 + 3= "
        ''' where the decimal separator is a period, and 2,5 where it is a comma.
        ''' </summary>
        Public Sub Add_TwoParameterAdd(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef MyVAL As String, ByRef ENDnote As String, ByRef VAL1 As Double, ByRef VAL2 As Double)
            MyRow.Add("<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/><x v='= " & PARAM1 & "'/><s v='" & Subscr1 & "'/><x v='+ " & PARAM2 & "'/><s v='" & Subscr2 & "'/><x v='= " & VAL1 & " + " & VAL2 & "= " & MyVAL & " " & ENDnote & "'/></c></row>")


        End Sub
        ''' <summary>
        ''' Row with three parts: a label cell ending in =, a fraction of PARAM1 over PARAM2, and a
        ''' cell with SIGN and PARAM3 followed by = MyVAL ENDnote. SIGN shares a run with PARAM3
        ''' without a space, so any spacing must be part of SIGN.
        ''' </summary>
        Public Sub Add_TwoParameterFractionMergeOneParameter(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef SIGN As String, ByRef PARAM3 As String, ByRef Subscr3 As String, ByRef MyVAL As String, ByRef ENDnote As String)
            MyRow.Add("<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/><x v='='/></c>" &
            "<f v='0'><n><x v='" & PARAM1 & "'/><s v='" & Subscr1 & "'/></n><d><x v='" & PARAM2 & "'/><s v='" & Subscr2 & "'/></d></f>" &
            "<c><x v='" & SIGN & PARAM3 & "'/><s v='" & Subscr3 & "'/><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>")
        End Sub

        ''' <summary>
        ''' Two-term numerator over two-term denominator, with SignNum placed before NUM2 and
        ''' SignDenum before DENUM4 in the same run. Example: NUM1 a, SignNum "+", NUM2 b over
        ''' DENUM3 c, SignDenum "-", DENUM4 d gives the runs a and +b over c and -d.
        ''' </summary>
        Public Sub Add_FractionTwoByTwo(ByRef PARAM As String, ByRef Subscr As String, ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef NUM2 As String, ByRef SubNUM2 As String, ByRef exp2 As String, ByRef DENUM3 As String, ByRef SubDENUM3 As String, ByRef exp3 As String, ByRef DENUM4 As String, ByRef SubDENUM4 As String, ByRef exp4 As String, ByRef MyVAL As String, ByRef ENDnote As String, ByRef SignNum As String, ByRef SignDenum As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            ' Here the label's subscript is written only when it is non-empty, unlike the
            ' single-cell builders above, which always write it.
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            ' The sign and the second term share one run, so the optional subscript and exponent
            ' that follow belong to NUM2.
            H = H & "<x v='" & SignNum & NUM2 & "'/>"
            If SubNUM2 <> "" Then H = H & "<s v='" & SubNUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            H = H & "</n>"
            H = H & "<d>"
            H = H & "<x v='" & DENUM3 & "'/>"
            If SubDENUM3 <> "" Then H = H & "<s v='" & SubDENUM3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"
            ' As in the numerator, SignDenum is fused with DENUM4, and DENUM4's optional subscript
            ' and exponent follow it.
            H = H & "<x v='" & SignDenum & DENUM4 & "'/>"
            If SubDENUM4 <> "" Then H = H & "<s v='" & SubDENUM4 & "'/>"
            If exp4 <> "" Then H = H & "<e v='" & exp4 & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Same as the overload above, but it opens a parenthesis after the equals sign and closes
        ''' it after the fraction, followed by the exponent OverAllEXP. Overloads are chosen by
        ''' argument count: 16 without signs, 18 with signs, 19 with the overall exponent.
        ''' </summary>
        Public Sub Add_FractionTwoByTwo(ByRef PARAM As String, ByRef Subscr As String, ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef NUM2 As String, ByRef SubNUM2 As String, ByRef exp2 As String, ByRef DENUM3 As String, ByRef SubDENUM3 As String, ByRef exp3 As String, ByRef DENUM4 As String, ByRef SubDENUM4 As String, ByRef exp4 As String, ByRef MyVAL As String, ByRef ENDnote As String, ByRef SignNum As String, ByRef SignDenum As String, ByRef OverAllEXP As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            ' The opening parenthesis shares the equals run, so the label cell ends with "= (".
            H = H & "<x v='= ('/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "<x v='" & SignNum & NUM2 & "'/>"
            If SubNUM2 <> "" Then H = H & "<s v='" & SubNUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            H = H & "</n>"
            H = H & "<d>"
            H = H & "<x v='" & DENUM3 & "'/>"
            If SubDENUM3 <> "" Then H = H & "<s v='" & SubDENUM3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"
            H = H & "<x v='" & SignDenum & DENUM4 & "'/>"
            If SubDENUM4 <> "" Then H = H & "<s v='" & SubDENUM4 & "'/>"
            If exp4 <> "" Then H = H & "<e v='" & exp4 & "'/>"
            H = H & "</d></f>"
            ' The closing parenthesis and the overall exponent sit in their own cell between the
            ' fraction and the result cell. The exponent run is written even when OverAllEXP is
            ' empty.
            H = H & "<c><x v=')'/><e v='" & OverAllEXP & "'/></c>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Reads PARAM = VAL1 SIGN2(VAL2^exp2 SIGNF fraction)^exp = MyVAL ENDnote. The opening
        ''' parenthesis is fixed right after SIGN2, and the closing one is fixed after the fraction,
        ''' so both always appear.
        ''' </summary>
        Public Sub Add_ParameterParenthesesParamMergeParameterFractionExponent(ByRef PARAM As String, ByRef Subscr As String, ByRef VAL1 As String, ByRef SubVal1 As String, ByRef SIGN2 As String, ByRef VAL2 As String, ByRef SubVal2 As String, ByRef exp2 As String, ByRef SIGNF As String, ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef DENUM2 As String, ByRef SubDENUM2 As String, ByRef exp As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= " & VAL1 & " '/>"
            If SubVal1 <> "" Then H = H & "<s v='" & SubVal1 & "'/>"
            ' SIGN2 and the opening parenthesis join VAL2 in one run. Example: SIGN2 "x" and VAL2
            ' "b" give "x(b ".
            H = H & "<x v='" & SIGN2 & "(" & VAL2 & " '/>"
            If SubVal2 <> "" Then H = H & "<s v='" & SubVal2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            ' SIGNF ends the first cell, so it stands between VAL2's terms and the fraction.
            H = H & "<x v='" & SIGNF & " '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENUM2 & "'/>"
            If SubDENUM2 <> "" Then H = H & "<s v='" & SubDENUM2 & "'/>"
            H = H & "</d></f>"
            ' The closing cell carries the outer exponent exp and the result run together.
            H = H & "<c><x v=')'/>"
            If exp <> "" Then H = H & "<e v='" & exp & "'/>"
            H = H & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Plain text row holding S in a single run. Add_Table uses it for its title and for each
        ''' table line, and S must not contain an apostrophe.
        ''' </summary>
        Public Sub Add_SimpleText(ByRef S As String)
            MyRow.Add("<row><c><x v='" & S & "'/></c></row>")
        End Sub
        ''' <summary>
        ''' PARAM = MyVAL ENDnote with an always-written subscript. If only PARAM is given, the
        ''' value run becomes "=  ", an equals sign followed by two spaces.
        ''' </summary>
        Public Sub Add_SimpleEqual(ByRef PARAM As String, Optional ByRef Subscr As String = "", Optional ByRef MyVAL As String = "", Optional ByRef ENDnote As String = "")
            MyRow.Add("<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>")
        End Sub
        ''' <summary>
        ''' PARAM = PARAM1 * PARAM2 = MyVAL ENDnote, with all subscripts always written; the
        ''' asterisk is fixed text.
        ''' </summary>
        Public Sub Add_TwoParameterMultiply(ByRef PARAM As String, Optional ByRef Subscr As String = "", Optional ByRef PARAM1 As String = "", Optional ByRef Subscr1 As String = "", Optional ByRef PARAM2 As String = "", Optional ByRef Subscr2 As String = "", Optional ByRef MyVAL As String = "", Optional ByRef ENDnote As String = "")
            MyRow.Add("<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/><x v='= " & PARAM1 & "'/><s v='" & Subscr1 & "'/><x v='* " & PARAM2 & "'/><s v='" & Subscr2 & "'/><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>")
        End Sub
        ''' <summary>
        ''' Adds a run = VAL1 VAL2 before the result. It joins the two value strings with one space
        ''' and adds no operator, so any multiplication sign has to be part of VAL2.
        ''' </summary>
        Public Sub Add_TwoParameterMultiply(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef MyVAL As String, ByRef ENDnote As String, ByRef VAL1 As String, ByRef VAL2 As String)
            MyRow.Add("<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/><x v='= " & PARAM1 & "'/><s v='" & Subscr1 & "'/><x v='* " & PARAM2 & "'/><s v='" & Subscr2 & "'/><x v='= " & VAL1 & " " & VAL2 & "'/><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>")
        End Sub
        ''' <summary>
        ''' Three-factor product with a numeric substitution. The symbols are joined by " x ", then
        ''' the values appear as = VAL1 x VAL2 x VAL3 using culture formatting, then the result.
        ''' Example: 2, 3 and 4 give "= 2 x 3 x 4".
        ''' </summary>
        Public Sub Add_ThreeParameterMultiply(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef PARAM3 As String, ByRef Subscr3 As String, ByRef VAL1 As Double, ByRef VAL2 As Double, ByRef VAL3 As Double, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/>"
            H = H & "<x v='= " & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            ' The trailing space after the tag stays in the stored markup, as in the other
            ' multi-step builders.
            H = H & "<x v=' x " & PARAM2 & "'/> "
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            H = H & "<x v=' x " & PARAM3 & "'/> "
            If Subscr3 <> "" Then H = H & "<s v='" & Subscr3 & "'/>"

            H = H & "<x v='= " & VAL1 & " x " & VAL2 & " x " & VAL3 & "'/> "
            H = H & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Same layout as the overload above without the numeric run; the overload is chosen by
        ''' argument count.
        ''' </summary>
        Public Sub Add_ThreeParameterMultiply(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef PARAM3 As String, ByRef Subscr3 As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/>"
            H = H & "<x v='= " & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            H = H & "<x v=' x " & PARAM2 & "'/> "
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            H = H & "<x v=' x " & PARAM3 & "'/> "
            If Subscr3 <> "" Then H = H & "<s v='" & Subscr3 & "'/>"
            H = H & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Each operand after the first carries its own sign prefix and an optional subscript and
        ''' exponent. The numeric run reuses the same signs, so sign2 "+" and sign3 "-" with values
        ''' 2, 3 and 1 give "= 2+3-1".
        ''' </summary>
        Public Sub Add_ThreeParameterAdd(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef exp1 As String, ByRef sign2 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef exp2 As String, ByRef sign3 As String, ByRef PARAM3 As String, ByRef Subscr3 As String, ByRef exp3 As String, ByRef VAL1 As Double, ByRef VAL2 As Double, ByRef VAL3 As Double, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/>"
            H = H & "<x v='= " & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"

            ' The sign is fused with the operand, so sign2 "-" with PARAM2 "b" gives " -b ".
            H = H & "<x v=' " & sign2 & PARAM2 & " '/> "
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"

            H = H & "<x v=' " & sign3 & PARAM3 & "'/> "
            If Subscr3 <> "" Then H = H & "<s v='" & Subscr3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"

            ' Signs and numbers are joined with no spacing. A negative Double shows its own minus
            ' after the sign, so sign2 "+" with VAL2 -3 gives "2+-3".
            H = H & "<x v='= " & VAL1 & sign2 & VAL2 & sign3 & VAL3 & "'/> "
            H = H & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Symbolic version of Add_ThreeParameterAdd that goes straight from the operands to the
        ''' result.
        ''' </summary>
        Public Sub Add_ThreeParameterAdd(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef exp1 As String, ByRef sign2 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef exp2 As String, ByRef sign3 As String, ByRef PARAM3 As String, ByRef Subscr3 As String, ByRef exp3 As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/>"
            H = H & "<x v='= " & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"

            H = H & "<x v=' " & sign2 & PARAM2 & " '/> "
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"

            H = H & "<x v=' " & sign3 & PARAM3 & "'/> "
            If Subscr3 <> "" Then H = H & "<s v='" & Subscr3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"
            H = H & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Groups the second and third operands: PARENTHESES2 goes before PARAM2 and PARENTHESES3
        ''' after PARAM3. The numeric run repeats the same grouping.
        ''' </summary>
        Public Sub Add_ThreeParameterMerge(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef exp1 As String, ByRef sign2 As String, ByRef PARENTHESES2 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef exp2 As String, ByRef sign3 As String, ByRef PARAM3 As String, ByRef Subscr3 As String, ByRef exp3 As String, ByRef PARENTHESES3 As String, ByRef VAL1 As Double, ByRef VAL2 As Double, ByRef VAL3 As Double, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/>"
            H = H & "<x v='= " & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"

            ' PARENTHESES2 sits between the sign and the operand, so "+" and "(" give "+(".
            H = H & "<x v=' " & sign2 & PARENTHESES2 & PARAM2 & " '/> "
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"

            H = H & "<x v=' " & sign3 & PARAM3 & "'/> "
            If Subscr3 <> "" Then H = H & "<s v='" & Subscr3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"

            ' PARENTHESES3 appears twice in this run, first to close the symbolic group and then
            ' after VAL3 to close the numeric one. Example: "(" and ")" with 2, 3, 1 and signs +
            ' and - give ")= 2+(3-1)".
            H = H & "<x v='" & PARENTHESES3 & "= " & VAL1 & sign2 & PARENTHESES2 & VAL2 & sign3 & VAL3 & PARENTHESES3 & "'/> "
            H = H & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Symbolic form with all arguments optional except PARAM. PARENTHESES3 gets its own run
        ''' after the third operand.
        ''' </summary>
        Public Sub Add_ThreeParameterMerge(ByRef PARAM As String, Optional ByRef Subscr As String = "", Optional ByRef PARAM1 As String = "", Optional ByRef Subscr1 As String = "", Optional ByRef exp1 As String = "", Optional ByRef sign2 As String = "", Optional ByRef PARENTHESES2 As String = "", Optional ByRef PARAM2 As String = "", Optional ByRef Subscr2 As String = "", Optional ByRef exp2 As String = "", Optional ByRef sign3 As String = "", Optional ByRef PARAM3 As String = "", Optional ByRef Subscr3 As String = "", Optional ByRef exp3 As String = "", Optional ByRef PARENTHESES3 As String = "", Optional ByRef MyVAL As String = "", Optional ByRef ENDnote As String = "")
            Dim H As String = "<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/>"
            H = H & "<x v='= " & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"

            H = H & "<x v=' " & sign2 & PARENTHESES2 & PARAM2 & " '/> "
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"

            H = H & "<x v=' " & sign3 & PARAM3 & "'/> "
            If Subscr3 <> "" Then H = H & "<s v='" & Subscr3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"

            H = H & "<x v='" & PARENTHESES3 & "'/> "
            H = H & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Like Add_ThreeParameterMerge, but the left-hand PARAM can also carry an exponent exp,
        ''' written after its always-present subscript.
        ''' </summary>
        Public Sub Add_ThreeParameterMergePower(ByRef PARAM As String, ByRef Subscr As String, ByRef exp As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef exp1 As String, ByRef sign2 As String, ByRef PARENTHESES2 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef exp2 As String, ByRef sign3 As String, ByRef PARAM3 As String, ByRef Subscr3 As String, ByRef exp3 As String, ByRef PARENTHESES3 As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/>"
            If exp <> "" Then H = H & "<e v='" & exp & "'/>"
            H = H & "<x v='= " & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"

            ' The grouping rules are the same as in Add_ThreeParameterMerge: PARENTHESES2 opens
            ' before PARAM2 and PARENTHESES3 closes after PARAM3.
            H = H & "<x v=' " & sign2 & PARENTHESES2 & PARAM2 & " '/> "
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"

            H = H & "<x v=' " & sign3 & PARAM3 & "'/> "
            If Subscr3 <> "" Then H = H & "<s v='" & Subscr3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"

            H = H & "<x v='" & PARENTHESES3 & "'/> "
            H = H & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Four operands with signs sign2 to sign4, and a numeric run built the same way. Example:
        ''' values 1, 2, 3, 4 with signs +, -, + give "= 1+2-3+4".
        ''' </summary>
        Public Sub Add_FourParameterAdd(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef exp1 As String, ByRef sign2 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef exp2 As String, ByRef sign3 As String, ByRef PARAM3 As String, ByRef Subscr3 As String, ByRef exp3 As String, ByRef sign4 As String, ByRef PARAM4 As String, ByRef Subscr4 As String, ByRef exp4 As String, ByRef VAL1 As Double, ByRef VAL2 As Double, ByRef VAL3 As Double, ByRef VAL4 As Double, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/>"
            H = H & "<x v='= " & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"

            H = H & "<x v=' " & sign2 & PARAM2 & " '/> "
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"

            H = H & "<x v=' " & sign3 & PARAM3 & "'/> "
            If Subscr3 <> "" Then H = H & "<s v='" & Subscr3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"

            H = H & "<x v=' " & sign4 & PARAM4 & "'/> "
            If Subscr4 <> "" Then H = H & "<s v='" & Subscr4 & "'/>"
            If exp4 <> "" Then H = H & "<e v='" & exp4 & "'/>"

            H = H & "<x v='= " & VAL1 & sign2 & VAL2 & sign3 & VAL3 & sign4 & VAL4 & "'/> "
            H = H & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Symbolic four-operand version with no numeric run.
        ''' </summary>
        Public Sub Add_FourParameterAdd(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef exp1 As String, ByRef sign2 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef exp2 As String, ByRef sign3 As String, ByRef PARAM3 As String, ByRef Subscr3 As String, ByRef exp3 As String, ByRef sign4 As String, ByRef PARAM4 As String, ByRef Subscr4 As String, ByRef exp4 As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/>"
            H = H & "<x v='= " & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"

            H = H & "<x v=' " & sign2 & PARAM2 & " '/> "
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"

            H = H & "<x v=' " & sign3 & PARAM3 & "'/> "
            If Subscr3 <> "" Then H = H & "<s v='" & Subscr3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"

            H = H & "<x v=' " & sign4 & PARAM4 & "'/> "
            If Subscr4 <> "" Then H = H & "<s v='" & Subscr4 & "'/>"
            If exp4 <> "" Then H = H & "<e v='" & exp4 & "'/>"
            H = H & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Five-operand symbolic sum. Each block writes a fused sign-and-operand run, then its
        ''' optional subscript and exponent, in the same pattern as the smaller versions.
        ''' </summary>
        Public Sub Add_FiveParameterAdd(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef exp1 As String, ByRef sign2 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef exp2 As String, ByRef sign3 As String, ByRef PARAM3 As String, ByRef Subscr3 As String, ByRef exp3 As String, ByRef sign4 As String, ByRef PARAM4 As String, ByRef Subscr4 As String, ByRef exp4 As String, ByRef sign5 As String, ByRef PARAM5 As String, ByRef Subscr5 As String, ByRef exp5 As String, ByRef MyVAL As String, ByRef ENDnote As String)

            Dim H As String = "<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/>"
            H = H & "<x v='= " & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"

            H = H & "<x v=' " & sign2 & PARAM2 & " '/> "
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"

            H = H & "<x v=' " & sign3 & PARAM3 & "'/> "
            If Subscr3 <> "" Then H = H & "<s v='" & Subscr3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"

            H = H & "<x v=' " & sign4 & PARAM4 & "'/> "
            If Subscr4 <> "" Then H = H & "<s v='" & Subscr4 & "'/>"
            If exp4 <> "" Then H = H & "<e v='" & exp4 & "'/>"

            H = H & "<x v=' " & sign5 & PARAM5 & "'/> "
            If Subscr5 <> "" Then H = H & "<s v='" & Subscr5 & "'/>"
            If exp5 <> "" Then H = H & "<e v='" & exp5 & "'/>"
            H = H & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)

        End Sub

        ''' <summary>
        ''' Writes PARAM = PARAM1, PARAM2)= MyVAL ENDnote. Unlike the Min and Max versions, it
        ''' writes no function name and no opening parenthesis, so any such prefix has to be part of
        ''' PARAM1.
        ''' </summary>
        Public Sub Add_TwoParameterComma(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef MyVAL As String, ByRef ENDnote As String)
            MyRow.Add("<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/><x v='= " & PARAM1 & "'/><s v='" & Subscr1 & "'/><x v=', " & PARAM2 & "'/><s v='" & Subscr2 & "'/><x v=')= " & MyVAL & " " & ENDnote & "'/></c></row>")
        End Sub
        ''' <summary>
        ''' Max counterpart of Add_TwoParameterMinComma, with the same optional parameters and
        ''' always-written subscripts.
        ''' </summary>
        Public Sub Add_TwoParameterMaxComma(ByRef PARAM As String, Optional ByRef Subscr As String = "", Optional ByRef PARAM1 As String = "", Optional ByRef Subscr1 As String = "", Optional ByRef PARAM2 As String = "", Optional ByRef Subscr2 As String = "", Optional ByRef MyVAL As String = "", Optional ByRef ENDnote As String = "")
            MyRow.Add("<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/><x v='= Max(" & PARAM1 & "'/><s v='" & Subscr1 & "'/><x v=', " & PARAM2 & "'/><s v='" & Subscr2 & "'/><x v=')= " & MyVAL & " " & ENDnote & "'/></c></row>")
        End Sub
        ''' <summary>
        ''' Reads PARAM = PARAM1 PARAM2(PARAM3 - PARAM4)^EXP4. The minus between PARAM3 and PARAM4
        ''' is fixed, and the exponent follows the closing parenthesis.
        ''' </summary>
        Public Sub Add_TwoParameterMultiplyLastParenthesesPower(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef PARAM3 As String, ByRef Subscr3 As String, ByRef PARAM4 As String, ByRef Subscr4 As String, ByRef EXP4 As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/>"
            H = H & "<x v='= " & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"

            H = H & "<x v='" & PARAM2 & "'/>"
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"

            ' The opening parenthesis is fused with PARAM3, so the subscript of PARAM3 follows
            ' inside the bracket.
            H = H & "<x v='(" & PARAM3 & "'/>"
            If Subscr3 <> "" Then H = H & "<s v='" & Subscr3 & "'/>"

            H = H & "<x v='- " & PARAM4 & "'/>"
            If Subscr4 <> "" Then H = H & "<s v='" & Subscr4 & "'/>"

            H = H & "<x v=')'/>"
            If EXP4 <> "" Then H = H & "<e v='" & EXP4 & "'/>"
            H = H & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Reads PARAM = PARAM1 PARAM4^EXP4 with no parentheses, so the exponent follows PARAM4 and
        ''' its subscript directly.
        ''' </summary>
        Public Sub Add_OneParameterMultiplyLastParenthesesPower(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM4 As String, ByRef Subscr4 As String, ByRef EXP4 As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/>"
            H = H & "<x v='= " & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            H = H & "<x v='" & PARAM4 & "'/>"
            If Subscr4 <> "" Then H = H & "<s v='" & Subscr4 & "'/>"

            If EXP4 <> "" Then H = H & "<e v='" & EXP4 & "'/>"
            H = H & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Reads PARAM = PARAM1(PARAM2)^EXP2; the parentheses are fixed, and the exponent is
        ''' written only when EXP2 is non-empty.
        ''' </summary>
        Public Sub Add_TwoParameterLastParenthesesPower(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef EXP2 As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/>"
            H = H & "<x v='= " & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            H = H & "<x v='(" & PARAM2 & "'/>"
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"

            H = H & "<x v=')'/>"
            If EXP2 <> "" Then H = H & "<e v='" & EXP2 & "'/>"
            H = H & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Reads PARAM = PARAM1(PARAM2-PARAM3)(PARAM4)^EXP4, so the exponent applies after the last
        ''' bracket only.
        ''' </summary>
        Public Sub Add_ParameterMultiplyParenthesesTwoParametersTimesLastParameterPower(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef PARAM3 As String, ByRef Subscr3 As String, ByRef PARAM4 As String, ByRef Subscr4 As String, ByRef EXP4 As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/>"
            H = H & "<x v='= " & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            H = H & "<x v='(" & PARAM2 & "'/>"
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            H = H & "<x v='-" & PARAM3 & "'/>"
            If Subscr3 <> "" Then H = H & "<s v='" & Subscr3 & "'/>"
            ' The ")(" run closes the difference and opens the last factor in one step.
            H = H & "<x v=')(" & PARAM4 & "'/>"
            If Subscr4 <> "" Then H = H & "<s v='" & Subscr4 & "'/>"

            H = H & "<x v=')'/>"
            If EXP4 <> "" Then H = H & "<e v='" & EXP4 & "'/>"
            H = H & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Difference of two terms with optional arguments; all subscript runs are written, and the
        ''' minus sign is fixed.
        ''' </summary>
        Public Sub Add_TwoParameterSubtract(ByRef PARAM As String, Optional ByRef Subscr As String = "", Optional ByRef PARAM1 As String = "", Optional ByRef Subscr1 As String = "", Optional ByRef PARAM2 As String = "", Optional ByRef Subscr2 As String = "", Optional ByRef MyVAL As String = "", Optional ByRef ENDnote As String = "")
            MyRow.Add("<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/><x v='= " & PARAM1 & "'/><s v='" & Subscr1 & "'/><x v='- " & PARAM2 & "'/><s v='" & Subscr2 & "'/><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>")
        End Sub
        ''' <summary>
        ''' Reads PARAM = PARAM1 - PARAM2 PARAM3 PARAM4, with the last three as adjacent factors,
        ''' then the numbers. Example: values 10, 2, 3, 1 give "= 10-2 x 3 x 1".
        ''' </summary>
        Public Sub Add_OneParameterMinusThreeSubtractExtended(ByRef PARAM As String, ByRef Subscr As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef PARAM3 As String, ByRef Subscr3 As String, ByRef PARAM4 As String, ByRef Subscr4 As String, ByRef VAL1 As Double, ByRef VAL2 As Double, ByRef VAL3 As Double, ByRef VAL4 As Double, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/>"
            H = H & "<x v='= " & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            H = H & "<x v='- " & PARAM2 & "'/>"
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            H = H & "<x v='" & PARAM3 & "'/>"
            If Subscr3 <> "" Then H = H & "<s v='" & Subscr3 & "'/>"

            H = H & "<x v='" & PARAM4 & "'/>"
            If Subscr4 <> "" Then H = H & "<s v='" & Subscr4 & "'/>"
            ' The numeric run has a minus after VAL1 and " x " between the later values, matching
            ' the symbolic layout above.
            H = H & "<x v='= " & VAL1 & "-" & VAL2 & " x " & VAL3 & " x " & VAL4 & "'/>"

            H = H & "<x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Simple fraction row: a label cell, a fraction of PARAM1 over PARAM2, and a result cell.
        ''' Every subscript run is written, even an empty one.
        ''' </summary>
        Public Sub Add_TwoParameterFraction(ByRef PARAM As String, Optional ByRef Subscr As String = "", Optional ByRef PARAM1 As String = "", Optional ByRef Subscr1 As String = "", Optional ByRef PARAM2 As String = "", Optional ByRef Subscr2 As String = "", Optional ByRef MyVAL As String = "", Optional ByRef ENDnote As String = "")

            MyRow.Add("<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/><x v='='/></c>" &
                       "<f v='0'><n><x v='" & PARAM1 & "'/><s v='" & Subscr1 & "'/></n><d><x v='" & PARAM2 & "'/><s v='" & Subscr2 & "'/></d></f>" &
                       "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>")

        End Sub
        ''' <summary>
        ''' Fraction whose numerator and denominator may each carry a subscript and an exponent;
        ''' only the non-empty ones are written.
        ''' </summary>
        Public Sub Add_TwoParameterFractionExtended(ByRef PARAM As String, Optional ByRef Subscr As String = "", Optional ByRef NUM1 As String = "", Optional ByRef SubNum1 As String = "", Optional ByRef exp1 As String = "", Optional ByRef DENUM2 As String = "", Optional ByRef SubDENUM2 As String = "", Optional ByRef exp2 As String = "", Optional ByRef MyVAL As String = "", Optional ByRef ENDnote As String = "")

            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENUM2 & "'/>"
            If SubDENUM2 <> "" Then H = H & "<s v='" & SubDENUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub

        ''' <summary>
        ''' Adds a numeric fraction after an equals cell. Each numeric exponent is tied to its
        ''' symbolic one: EXP1val is written only when exp1 is non-empty, and EXP2val only when exp2
        ''' is non-empty. Example: exp1 "2", EXP1val 2, NUM1val 3, DENval 4 and an empty exp2 give 3
        ''' with exponent 2 over 4.
        ''' </summary>
        Public Sub Add_TwoParameterFractionExtended(ByRef PARAM As String, Optional ByRef Subscr As String = "", Optional ByRef NUM1 As String = "", Optional ByRef SubNum1 As String = "", Optional ByRef exp1 As String = "", Optional ByRef DENUM2 As String = "", Optional ByRef SubDENUM2 As String = "", Optional ByRef exp2 As String = "", Optional ByRef MyVAL As String = "", Optional ByRef ENDnote As String = "", Optional ByRef NUM1val As Double = 0, Optional ByRef EXP1val As Double = 0, Optional ByRef EXP2val As Double = 0, Optional ByRef DENval As Double = 0)

            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENUM2 & "'/>"
            If SubDENUM2 <> "" Then H = H & "<s v='" & SubDENUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            H = H & "</d></f>"
            ' A bare "=" cell separates the symbolic fraction from the numeric one.
            H = H & "<c><x v='='/></c>"
            H = H & "<f v='0'><n><x v='" & NUM1val & "'/>"
            ' The & operator formats the Double values with the current culture.
            If exp1 <> "" Then H = H & "<e v='" & EXP1val & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENval & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & EXP2val & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Same two-fraction layout, but FractionPower goes into the v attribute of both f elements
        ''' instead of the 0 that most builders write.
        ''' </summary>
        Public Sub Add_TwoParameterFractionExtendedWithRoot(ByRef PARAM As String, ByRef Subscr As String, ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef DENUM2 As String, ByRef SubDENUM2 As String, ByRef exp2 As String, ByRef MyVAL As String, ByRef ENDnote As String, ByRef NUM1val As Double, ByRef EXP1val As Double, ByRef EXP2val As Double, ByRef DENval As Double, ByRef FractionPower As Integer)

            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= '/>"
            H = H & "</c>"
            ' The Integer is turned into text by the & operator, so 2 gives v='2'.
            H = H & "<f v='" & FractionPower & "'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENUM2 & "'/>"
            If SubDENUM2 <> "" Then H = H & "<s v='" & SubDENUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='='/></c>"
            H = H & "<f v='" & FractionPower & "'><n><x v='" & NUM1val & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & EXP1val & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENval & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & EXP2val & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Reads PARAM =( fraction SING3 PARAM3 )^EXPout = result. The closing parenthesis and its
        ''' exponent are written directly in the row, outside any c cell, unlike the opening one.
        ''' </summary>
        Public Sub Add_ParenthesesTwoParameterFractionMergeParameterParPower(ByRef PARAM As String, ByRef Subscr As String, ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef DENUM2 As String, ByRef SubDENUM2 As String, ByRef exp2 As String, ByRef SING3 As String, ByRef PARAM3 As String, ByRef SUBnum3 As String, ByRef EXPout As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='=( '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENUM2 & "'/>"
            If SubDENUM2 <> "" Then H = H & "<s v='" & SubDENUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            H = H & "</d></f>"
            ' SING3 is fused with PARAM3 in one run, so a sign "+" and a term "c" give "+c".
            H = H & "<c><x v='" & SING3 & PARAM3 & "'/>"
            If SUBnum3 <> "" Then H = H & "<s v='" & SUBnum3 & "'/>"
            H = H & "</c>"
            H = H & "<x v=')'/>"
            If EXPout <> "" Then H = H & "<e v='" & EXPout & "'/>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)

        End Sub
        ''' <summary>
        ''' Same structure as the method above without parentheses. A space run takes the place of
        ''' the closing one, and EXPout, if given, follows that space.
        ''' </summary>
        Public Sub Add_ParenthesesTwoParameterFractionMergeOneParameterPower(ByRef PARAM As String, ByRef Subscr As String, ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef DENUM2 As String, ByRef SubDENUM2 As String, ByRef exp2 As String, ByRef SING3 As String, ByRef PARAM3 As String, ByRef SUBnum3 As String, ByRef EXPout As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENUM2 & "'/>"
            If SubDENUM2 <> "" Then H = H & "<s v='" & SubDENUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='" & SING3 & PARAM3 & "'/>"
            If SUBnum3 <> "" Then H = H & "<s v='" & SUBnum3 & "'/>"
            H = H & "</c>"
            H = H & "<x v=' '/>"
            If EXPout <> "" Then H = H & "<e v='" & EXPout & "'/>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)

        End Sub
        ''' <summary>
        ''' Reads PARAM =( NUM1/DENUM2 )^EXPout. Neither part of the fraction takes an exponent, and
        ''' the cell after the fraction holds one empty text run.
        ''' </summary>
        Public Sub Add_ParenthesesTwoParameterFractionExternalPower(ByRef PARAM As String, ByRef Subscr As String, ByRef NUM1 As String, ByRef SubNum1 As String, ByRef DENUM2 As String, ByRef SubDENUM2 As String, ByRef EXPout As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='=( '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENUM2 & "'/>"
            If SubDENUM2 <> "" Then H = H & "<s v='" & SubDENUM2 & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v=''/>"
            H = H & "</c>"
            ' As in the other parenthesised versions, the closing run and the outer exponent are
            ' direct children of the row.
            H = H & "<x v=')'/>"
            If EXPout <> "" Then H = H & "<e v='" & EXPout & "'/>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"

            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Reads PARAM = Operat( fraction VAL3) = MyVAL ENDnote. VAL3 shares a run with the closing
        ''' parenthesis, so any separator before it must be part of VAL3.
        ''' </summary>
        Public Sub Add_OperatorTwoParameterFractionCommaValue(ByRef PARAM As String, ByRef Subscr As String, ByRef Operat As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef VAL3 As String, ByRef MyVAL As String, ByRef ENDnote As String)

            MyRow.Add("<row><c><x v='" & PARAM & "'/><s v='" & Subscr & "'/><x v='= " & Operat & "('/></c>" &
                       "<f v='0'><n><x v='" & PARAM1 & "'/><s v='" & Subscr1 & "'/></n><d><x v='" & PARAM2 & "'/><s v='" & Subscr2 & "'/></d></f>" &
                       "<c><x v='" & VAL3 & ") = " & MyVAL & " " & ENDnote & "'/></c></row>")
        End Sub

        ''' <summary>
        ''' One numerator term over two denominator terms, followed by the numeric form. Each
        ''' numeric exponent appears only when its symbolic exponent string is non-empty, and
        ''' DEN2val is always written.
        ''' </summary>
        Public Sub Add_FractionOneByTwoExtended(ByRef PARAM As String, ByRef Subscr As String, ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef DENUM2 As String, ByRef SubDENUM2 As String, ByRef exp2 As String, ByRef DENUM3 As String, ByRef SubDENUM3 As String, ByRef exp3 As String, ByRef MyVAL As String, ByRef ENDnote As String, ByRef NUM1val As Double, ByRef EXP1val As Double, ByRef EXP2val As Double, ByRef DENval As Double, ByRef EXP3val As Double, ByRef DEN2val As Double)

            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENUM2 & "'/>"
            If SubDENUM2 <> "" Then H = H & "<s v='" & SubDENUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            ' DENUM3 gets its own run directly after DENUM2, with no operator added between them.
            H = H & "<x v='" & DENUM3 & "'/>"
            If SubDENUM3 <> "" Then H = H & "<s v='" & SubDENUM3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='='/></c>"
            H = H & "<f v='0'><n><x v='" & NUM1val & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & EXP1val & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENval & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & EXP2val & "'/>"
            ' The second numeric denominator term mirrors DENUM3, and EXP3val is gated by exp3.
            H = H & "<x v='" & DEN2val & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & EXP3val & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Symbolic one-over-two fraction. DENUM2 and DENUM3 are adjacent runs, so any operator
        ''' between them must be part of DENUM3.
        ''' </summary>
        Public Sub Add_FractionOneByTwo(ByRef PARAM As String, ByRef Subscr As String, ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef DENUM2 As String, ByRef SubDENUM2 As String, ByRef exp2 As String, ByRef DENUM3 As String, ByRef SubDENUM3 As String, ByRef exp3 As String, ByRef MyVAL As String, ByRef ENDnote As String)

            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENUM2 & "'/>"
            If SubDENUM2 <> "" Then H = H & "<s v='" & SubDENUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            H = H & "<x v='" & DENUM3 & "'/>"
            If SubDENUM3 <> "" Then H = H & "<s v='" & SubDENUM3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Two numerator terms over one denominator term, then the numbers. The numeric numerator
        ''' joins NUM1val and Num2Val with " x ", so 3 and 5 over 2 give the runs 3 and "x 5" over
        ''' 2.
        ''' </summary>
        Public Sub Add_FractionTwoByOneExtended(ByRef PARAM As String, ByRef Subscr As String, ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef NUM2 As String, ByRef SubNUM2 As String, ByRef exp2 As String, ByRef DENUM3 As String, ByRef SubDENUM3 As String, ByRef exp3 As String, ByRef MyVAL As String, ByRef ENDnote As String, ByRef NUM1val As Double, ByRef EXP1val As Double, ByRef EXP2val As Double, ByRef Num2Val As Double, ByRef EXP3val As Double, ByRef DEN3val As Double)

            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "<x v='" & NUM2 & "'/>"
            If SubNUM2 <> "" Then H = H & "<s v='" & SubNUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            H = H & "</n>"
            H = H & "<d>"
            H = H & "<x v='" & DENUM3 & "'/>"
            If SubDENUM3 <> "" Then H = H & "<s v='" & SubDENUM3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='='/></c>"
            H = H & "<f v='0'><n><x v='" & NUM1val & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & EXP1val & "'/>"
            ' The symbolic numerator has no operator between NUM1 and NUM2, but the numeric one
            ' puts "x " before Num2Val.
            H = H & "<x v='x " & Num2Val & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & EXP2val & "'/>"
            H = H & "</n>"
            H = H & "<d>"
            H = H & "<x v='" & DEN3val & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & EXP3val & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Symbolic two-over-one fraction with optional parameters; NUM1 and NUM2 are adjacent runs
        ''' with no operator added.
        ''' </summary>
        Public Sub Add_FractionTwoByOne(ByRef PARAM As String, Optional ByRef Subscr As String = "", Optional ByRef NUM1 As String = "", Optional ByRef SubNum1 As String = "", Optional ByRef exp1 As String = "", Optional ByRef NUM2 As String = "", Optional ByRef SubNUM2 As String = "", Optional ByRef exp2 As String = "", Optional ByRef DENUM3 As String = "", Optional ByRef SubDENUM3 As String = "", Optional ByRef exp3 As String = "", Optional ByRef MyVAL As String = "", Optional ByRef ENDnote As String = "")

            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "<x v='" & NUM2 & "'/>"
            If SubNUM2 <> "" Then H = H & "<s v='" & SubNUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            H = H & "</n>"
            H = H & "<d>"
            H = H & "<x v='" & DENUM3 & "'/>"
            If SubDENUM3 <> "" Then H = H & "<s v='" & SubDENUM3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub

        ''' <summary>
        ''' After the fraction, writes a cell = SIGN PARAMEND with its optional subscript, then the
        ''' usual result cell, so the row reads PARAM = fraction = SIGN PARAMEND = MyVAL ENDnote.
        ''' </summary>
        Public Sub Add_FractionTwoByOneMergeParameter(ByRef PARAM As String, ByRef Subscr As String, ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef NUM2 As String, ByRef SubNUM2 As String, ByRef exp2 As String, ByRef DENUM3 As String, ByRef SubDENUM3 As String, ByRef exp3 As String, ByRef SIGN As String, ByRef PARAMEND As String, ByRef SUBSCRIPT_END As String, ByRef MyVAL As String, ByRef ENDnote As String)

            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "<x v='" & NUM2 & "'/>"
            If SubNUM2 <> "" Then H = H & "<s v='" & SubNUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            H = H & "</n>"
            H = H & "<d>"
            H = H & "<x v='" & DENUM3 & "'/>"
            If SubDENUM3 <> "" Then H = H & "<s v='" & SubDENUM3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"
            H = H & "</d></f>"
            ' SIGN and PARAMEND are separated by a single space, so SIGN "-" and PARAMEND "c" give
            ' "= - c".
            H = H & "<c><x v='= " & SIGN & " " & PARAMEND & "'/>"
            If SUBSCRIPT_END <> "" Then H = H & "<s v='" & SUBSCRIPT_END & "'/>"
            H = H & "</c>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub


        ''' <summary>
        ''' Overload without SignNum and SignDenum: the two terms of each part are adjacent runs
        ''' with nothing added between them.
        ''' </summary>
        Public Sub Add_FractionTwoByTwo(ByRef PARAM As String, ByRef Subscr As String, ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef NUM2 As String, ByRef SubNUM2 As String, ByRef exp2 As String, ByRef DENUM3 As String, ByRef SubDENUM3 As String, ByRef exp3 As String, ByRef DENUM4 As String, ByRef SubDENUM4 As String, ByRef exp4 As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "<x v='" & NUM2 & "'/>"
            If SubNUM2 <> "" Then H = H & "<s v='" & SubNUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            H = H & "</n>"
            H = H & "<d>"
            H = H & "<x v='" & DENUM3 & "'/>"
            If SubDENUM3 <> "" Then H = H & "<s v='" & SubDENUM3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"
            H = H & "<x v='" & DENUM4 & "'/>"
            If SubDENUM4 <> "" Then H = H & "<s v='" & SubDENUM4 & "'/>"
            If exp4 <> "" Then H = H & "<e v='" & exp4 & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' The numerator is a single term, and the denominator reads DENUM1 sign2(DENUM2 sign3
        ''' DENUM3)^expDLAST, where each term has its own optional subscript and exponent.
        ''' </summary>
        Public Sub Add_FractionOneByOneMergeParTwoPowerPower(ByRef PARAM As String, ByRef Subscr As String, ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef DENUM1 As String, ByRef SubDENUM1 As String, ByRef expD1 As String, ByRef sign2 As String, ByRef DENUM2 As String, ByRef SubDENUM2 As String, ByRef expD2 As String, ByRef sign3 As String, ByRef DENUM3 As String, ByRef SubDENUM3 As String, ByRef expD3 As String, ByRef expDLAST As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"

            H = H & "</n>"
            H = H & "<d><x v='" & DENUM1 & "'/>"
            If SubDENUM1 <> "" Then H = H & "<s v='" & SubDENUM1 & "'/>"
            If expD1 <> "" Then H = H & "<e v='" & expD1 & "'/>"
            ' The opening parenthesis is fixed after sign2, so it always appears, even when sign2
            ' is empty.
            H = H & "<x v='" & sign2 & "(" & DENUM2 & "'/>"
            If SubDENUM2 <> "" Then H = H & "<s v='" & SubDENUM2 & "'/>"
            If expD2 <> "" Then H = H & "<e v='" & expD2 & "'/>"
            H = H & "<x v='" & sign3 & DENUM3 & "'/>"
            If SubDENUM3 <> "" Then H = H & "<s v='" & SubDENUM3 & "'/>"
            If expD3 <> "" Then H = H & "<e v='" & expD3 & "'/>"
            ' The closing parenthesis always appears, and expDLAST applies to the whole bracket.
            H = H & "<x v=')'/>"
            If expDLAST <> "" Then H = H & "<e v='" & expDLAST & "'/>"
            H = H & "</d></f>"

            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub

        Public Sub Add_FractionGeneric(ByRef PARAM As String, ByRef Subscr As String, ByRef signsNUM() As String, ByRef NUM() As String, ByRef SubNum() As String, ByRef expNum() As String, ByRef signsDEN() As String, ByRef DENUM() As String, ByRef SubDENUM() As String, ByRef expDEN() As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n>"
            For I As Integer = 0 To NUM.GetUpperBound(0)
                ' The sign is fused with its term, so an empty sign gives just the term.
                H = H & "<x v='" & signsNUM(I) & NUM(I) & "'/>"
                If SubNum(I) <> "" Then H = H & "<s v='" & SubNum(I) & "'/>"
                If expNum(I) <> "" Then H = H & "<e v='" & expNum(I) & "'/>"
            Next
            H = H & "</n>"
            H = H & "<d>"
            For I As Integer = 0 To DENUM.GetUpperBound(0)
                H = H & "<x v='" & signsDEN(I) & DENUM(I) & "'/>"
                If SubDENUM(I) <> "" Then H = H & "<s v='" & SubDENUM(I) & "'/>"
                If expDEN(I) <> "" Then H = H & "<e v='" & expDEN(I) & "'/>"
            Next
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub

        ''' <summary>
        ''' Wraps fragments built by the caller, for example with the Return_ functions, between the
        ''' label cell and the result cell. Each entry of mytrms is inserted as raw markup in array
        ''' order with nothing between entries, so each fragment must be complete markup on its own.
        ''' </summary>
        Public Sub Add_GenericEquations(ByRef PARAM As String, ByRef Subscr As String, ByRef mytrms() As String, ByRef MyVal As String, ByRef EndNote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= '/>"
            H = H & "</c>"
            For I As Integer = 0 To mytrms.GetUpperBound(0)
                H = H & mytrms(I)
            Next
            H = H & "<c><x v='= " & MyVal & " " & EndNote & "'/></c></row>"
            MyRow.Add(H)
        End Sub

        ''' <summary>
        ''' Returns the generic fraction as a fragment with no row wrapper and no result, for use
        ''' with Add_GenericEquations. The label cell appears only when PARAM is non-empty, and
        ''' unlike Add_FractionGeneric it has no equals run.
        ''' </summary>
        Public Function Return_FractionGeneric(ByRef PARAM As String, ByRef Subscr As String, ByRef signsNUM() As String, ByRef NUM() As String, ByRef SubNum() As String, ByRef expNum() As String, ByRef signsDEN() As String, ByRef DENUM() As String, ByRef SubDENUM() As String, ByRef expDEN() As String) As String
            Dim H As String = ""
            If PARAM <> "" Then
                H = "<c><x v='" & PARAM & "'/>"
                If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
                H = H & "</c>"
            End If
            H = H & "<f v='0'><n>"
            For I As Integer = 0 To NUM.GetUpperBound(0)
                H = H & "<x v='" & signsNUM(I) & NUM(I) & "'/>"
                If SubNum(I) <> "" Then H = H & "<s v='" & SubNum(I) & "'/>"
                If expNum(I) <> "" Then H = H & "<e v='" & expNum(I) & "'/>"
            Next
            H = H & "</n>"
            H = H & "<d>"
            For I As Integer = 0 To DENUM.GetUpperBound(0)
                H = H & "<x v='" & signsDEN(I) & DENUM(I) & "'/>"
                If SubDENUM(I) <> "" Then H = H & "<s v='" & SubDENUM(I) & "'/>"
                If expDEN(I) <> "" Then H = H & "<e v='" & expDEN(I) & "'/>"
            Next
            H = H & "</d></f>"
            Return H
        End Function

        ''' <summary>
        ''' When ExtPower is non-empty, the fraction is wrapped in [ and ] runs and ExtPower follows
        ''' as an exponent. An empty ExtPower gives the same output as the overload above.
        ''' </summary>
        Public Function Return_FractionGeneric(ByRef PARAM As String, ByRef Subscr As String, ByRef signsNUM() As String, ByRef NUM() As String, ByRef SubNum() As String, ByRef expNum() As String, ByRef signsDEN() As String, ByRef DENUM() As String, ByRef SubDENUM() As String, ByRef expDEN() As String, ByRef ExtPower As String) As String
            Dim H As String = ""
            If PARAM <> "" Then
                H = "<c><x v='" & PARAM & "'/>"
                If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
                H = H & "</c>"
            End If
            If ExtPower <> "" Then
                H = H & "<x v='['/>"
            End If
            H = H & "<f v='0'><n>"
            For I As Integer = 0 To NUM.GetUpperBound(0)
                H = H & "<x v='" & signsNUM(I) & NUM(I) & "'/>"
                If SubNum(I) <> "" Then H = H & "<s v='" & SubNum(I) & "'/>"
                If expNum(I) <> "" Then H = H & "<e v='" & expNum(I) & "'/>"
            Next
            H = H & "</n>"
            H = H & "<d>"
            For I As Integer = 0 To DENUM.GetUpperBound(0)
                H = H & "<x v='" & signsDEN(I) & DENUM(I) & "'/>"
                If SubDENUM(I) <> "" Then H = H & "<s v='" & SubDENUM(I) & "'/>"
                If expDEN(I) <> "" Then H = H & "<e v='" & expDEN(I) & "'/>"
            Next
            H = H & "</d></f>"
            If ExtPower <> "" Then
                H = H & "<x v=']'/>"
                H = H & "<e v='" & ExtPower & "'/>"
            End If

            Return H
        End Function

        ''' <summary>
        ''' Short form that forwards to the full overload with empty signs, exponents and ExtPower.
        ''' Because the target's parameters are ByRef, the literal empty strings are passed through
        ''' temporaries.
        ''' </summary>
        Public Sub Add_FractionSimple(ByRef PARAM As String, Optional ByRef Subscr As String = "", Optional ByRef NUM As String = "", Optional ByRef SubNum As String = "", Optional ByRef DENUM As String = "", Optional ByRef SubDENUM As String = "", Optional ByRef MyVAL As String = "", Optional ByRef ENDnote As String = "")
            Add_FractionSimple(PARAM, Subscr, "", NUM, SubNum, "", "", DENUM, SubDENUM, "", "", MyVAL, ENDnote)
        End Sub
        ''' <summary>
        ''' Each part is optional here, unlike most builders: the label cell is skipped when PARAM
        ''' is empty, and the result cell when both MyVAL and ENDnote are empty, so a row can hold
        ''' just a fraction. Brackets and the outer exponent follow the same ExtPower rule as
        ''' Return_FractionGeneric.
        ''' </summary>
        Public Sub Add_FractionSimple(ByRef PARAM As String, ByRef Subscr As String, ByRef signsNUM As String, ByRef NUM As String, ByRef SubNum As String, ByRef expNum As String, ByRef signsDEN As String, ByRef DENUM As String, ByRef SubDENUM As String, ByRef expDEN As String, ByRef ExtPower As String, ByRef MyVAL As String, ByRef ENDnote As String)

            Dim H As String = "<row>"
            If PARAM <> "" Then
                H = H & "<c><x v='" & PARAM & "'/>"
                If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
                H = H & "<x v='= '/>"
                H = H & "</c>"
            End If
            If ExtPower <> "" Then H = H & "<x v='['/>"
            H = H & "<f v='0'><n>"
            H = H & "<x v='" & signsNUM & NUM & "'/>"
            If SubNum <> "" Then H = H & "<s v='" & SubNum & "'/>"
            If expNum <> "" Then H = H & "<e v='" & expNum & "'/>"
            H = H & "</n>"
            H = H & "<d>"
            H = H & "<x v='" & signsDEN & DENUM & "'/>"
            If SubDENUM <> "" Then H = H & "<s v='" & SubDENUM & "'/>"
            If expDEN <> "" Then H = H & "<e v='" & expDEN & "'/>"
            H = H & "</d></f>"
            If ExtPower <> "" Then
                H = H & "<x v=']'/>"
                H = H & "<e v='" & ExtPower & "'/>"
            End If
            ' A result cell is written if either value is given. Example: MyVAL "5" with an empty
            ' ENDnote still gives "= 5 " with a trailing space.
            If MyVAL <> "" Or ENDnote <> "" Then
                H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c>"
            End If
            H = H & "</row>"
            MyRow.Add(H)
        End Sub

        ''' <summary>
        ''' Fragment form of the full Add_FractionSimple overload, without the equals run and
        ''' without the result.
        ''' </summary>
        Public Function Return_FractionSimple(ByRef PARAM As String, ByRef Subscr As String, ByRef signsNUM As String, ByRef NUM As String, ByRef SubNum As String, ByRef expNum As String, ByRef signsDEN As String, ByRef DENUM As String, ByRef SubDENUM As String, ByRef expDEN As String, ByRef ExtPower As String) As String
            ' When PARAM is empty, H is still Nothing here. Visual Basic's & treats Nothing as an
            ' empty string, so the concatenations below still produce a valid fragment.
            Dim H As String
            If PARAM <> "" Then
                H = "<c><x v='" & PARAM & "'/>"
                If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
                H = H & "</c>"
            End If
            If ExtPower <> "" Then H = H & "<x v='['/>"
            H = H & "<f v='0'><n>"
            H = H & "<x v='" & signsNUM & NUM & "'/>"
            If SubNum <> "" Then H = H & "<s v='" & SubNum & "'/>"
            If expNum <> "" Then H = H & "<e v='" & expNum & "'/>"
            H = H & "</n>"
            H = H & "<d>"
            H = H & "<x v='" & signsDEN & DENUM & "'/>"
            If SubDENUM <> "" Then H = H & "<s v='" & SubDENUM & "'/>"
            If expDEN <> "" Then H = H & "<e v='" & expDEN & "'/>"
            H = H & "</d></f>"
            If ExtPower <> "" Then
                H = H & "<x v=']'/>"
                H = H & "<e v='" & ExtPower & "'/>"
            End If

            Return H
        End Function

        ''' <summary>
        ''' Fraction fragment, optionally preceded by a cell holding SIGN and a space. Example: SIGN
        ''' "+" gives a cell with the run "+ " before the fraction.
        ''' </summary>
        Public Function Return_TwoParameterFraction(ByRef SIGN As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String) As String

            Dim H As String = ""
            If SIGN <> "" Then
                H = "<c>"
                H = H & "<x v='" & SIGN & " '/>"
                H = H & "</c>"
            End If
            H = H & "<f v='0'><n><x v='" & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & PARAM2 & "'/>"
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            H = H & "</d></f>"
            Return H
        End Function
        ''' <summary>
        ''' Fragment made of a cell with an optional opening PARentheses1 run, VAL1 with its
        ''' optional subscript, and SIGN, followed by the fraction and an optional closing cell
        ''' holding PARentheses2.
        ''' </summary>
        Public Function Return_OneParameterMergeTwoParameterFraction(ByRef PARentheses1 As String, ByRef VAL1 As String, ByRef VAL1sub As String, ByRef SIGN As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef PARentheses2 As String) As String

            Dim H As String
            H = "<c>"
            If PARentheses1 <> "" Then H = H & "<x v='" & PARentheses1 & "'/>"
            ' VAL1 is always written with a trailing space, even when it is empty.
            H = H & "<x v='" & VAL1 & " '/>"
            If VAL1sub <> "" Then H = H & "<s v='" & VAL1sub & "'/>"
            H = H & "<x v='" & SIGN & " '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & PARAM2 & "'/>"
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            H = H & "</d></f>"
            ' The closing bracket gets its own cell only when given, so a fragment with no
            ' brackets ends at the fraction.
            If PARentheses2 <> "" Then
                H = H & "<c><x v='" & PARentheses2 & "'/></c>"
            End If
            Return H
        End Function
        ''' <summary>
        ''' Adds an optional exponent on VAL1, placed after its subscript and before the SIGN run.
        ''' </summary>
        Public Function Return_OneParameterMergeTwoParameterFraction(ByRef PARentheses1 As String, ByRef VAL1 As String, ByRef VAL1sub As String, ByRef SIGN As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef PARentheses2 As String, ByRef VAL1exp As String) As String

            Dim H As String
            H = "<c>"
            If PARentheses1 <> "" Then H = H & "<x v='" & PARentheses1 & "'/>"
            H = H & "<x v='" & VAL1 & " '/>"
            If VAL1sub <> "" Then H = H & "<s v='" & VAL1sub & "'/>"
            If VAL1exp <> "" Then H = H & "<e v='" & VAL1exp & "'/>"
            H = H & "<x v='" & SIGN & " '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & PARAM2 & "'/>"
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            H = H & "</d></f>"
            If PARentheses2 <> "" Then
                H = H & "<c><x v='" & PARentheses2 & "'/></c>"
            End If
            Return H
        End Function

        ''' <summary>
        ''' Declared without As String, so the return type is Object holding a String; assigning the
        ''' result to a String uses late conversion, which needs Option Strict Off. The fragment is
        ''' the fraction alone, with no cells around it.
        ''' </summary>
        Public Function Return_TwoParameterFractionExtended(ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef DENUM2 As String, ByRef SubDENUM2 As String, ByRef exp2 As String)

            Dim H As String = ""

            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENUM2 & "'/>"
            If SubDENUM2 <> "" Then H = H & "<s v='" & SubDENUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            H = H & "</d></f>"
            Return H
        End Function

        ''' <summary>
        ''' Fragment form of Add_FractionOneByTwo, without the label or the result.
        ''' </summary>
        Public Function Return_FractionOneByTwo(ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef DENUM2 As String, ByRef SubDENUM2 As String, ByRef exp2 As String, ByRef DENUM3 As String, ByRef SubDENUM3 As String, ByRef exp3 As String) As String

            Dim H As String = ""
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENUM2 & "'/>"
            If SubDENUM2 <> "" Then H = H & "<s v='" & SubDENUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            H = H & "<x v='" & DENUM3 & "'/>"
            If SubDENUM3 <> "" Then H = H & "<s v='" & SubDENUM3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"
            H = H & "</d></f>"
            Return H
        End Function

        ''' <summary>
        ''' Single-term cell fragment. VAL1 is always followed by a space inside its run, and the
        ''' subscript and exponent are written only when non-empty.
        ''' </summary>
        Public Function Return_OneParameter(ByRef VAL1 As String, ByRef VAL1sub As String, ByRef VAL1exp As String) As String
            Dim H As String
            H = "<c>"
            H = H & "<x v='" & VAL1 & " '/>"
            If VAL1sub <> "" Then H = H & "<s v='" & VAL1sub & "'/>"
            If VAL1exp <> "" Then H = H & "<e v='" & VAL1exp & "'/>"
            H = H & "</c>"
            Return H
        End Function
        ''' <summary>
        ''' Reads PARAM = VAL1 fraction = result. No operator is written between VAL1 and the
        ''' fraction, so one has to be included in VAL1 if it should appear.
        ''' </summary>
        Public Sub Add_OneParameterPlusTwoParameterFraction(ByRef PARAM As String, ByRef Subscr As String, ByRef VAL1 As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef MyVAL As String, ByRef ENDnote As String)

            Dim H As String
            H = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= " & VAL1 & " '/></c>"
            H = H & "<f v='0'><n><x v='" & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & PARAM2 & "'/>"
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Like the method above, but VAL1 can have a subscript and a SIGN run sits before the
        ''' fraction.
        ''' </summary>
        Public Sub Add_OneParameterMergeTwoParameterFraction(ByRef PARAM As String, ByRef Subscr As String, ByRef VAL1 As String, ByRef VAL1sub As String, ByRef SIGN As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef MyVAL As String, ByRef ENDnote As String)

            Dim H As String
            H = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= " & VAL1 & " '/>"
            If VAL1sub <> "" Then H = H & "<s v='" & VAL1sub & "'/>"
            H = H & "<x v='" & SIGN & " '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & PARAM2 & "'/>"
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Same as the overload above, with FractionPower written into the fraction's v attribute
        ''' instead of 0.
        ''' </summary>
        Public Sub Add_OneParameterMergeTwoParameterFraction(ByRef PARAM As String, ByRef Subscr As String, ByRef VAL1 As String, ByRef VAL1sub As String, ByRef SIGN As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef MyVAL As String, ByRef ENDnote As String, ByRef FractionPower As Integer)

            Dim H As String
            H = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= " & VAL1 & " '/>"
            If VAL1sub <> "" Then H = H & "<s v='" & VAL1sub & "'/>"
            H = H & "<x v='" & SIGN & " '/>"
            H = H & "</c>"
            H = H & "<f v='" & FractionPower & "'><n><x v='" & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & PARAM2 & "'/>"
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub

        ''' <summary>
        ''' Adds an optional exponent on the denominator, written after its subscript.
        ''' </summary>
        Public Sub Add_OneParameterMergeTwoParameterFractionExpDenum(ByRef PARAM As String, ByRef Subscr As String, ByRef VAL1 As String, ByRef VAL1sub As String, ByRef SIGN As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef MyVAL As String, ByRef ENDnote As String, ByRef EXP_DENOMINATOR As String)

            Dim H As String
            H = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= " & VAL1 & " '/>"
            If VAL1sub <> "" Then H = H & "<s v='" & VAL1sub & "'/>"
            H = H & "<x v='" & SIGN & " '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & PARAM2 & "'/>"
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            If EXP_DENOMINATOR <> "" Then H = H & "<e v='" & EXP_DENOMINATOR & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub

        ''' <summary>
        ''' Reads PARAM = VAL1 SIGN [VAL2 SIGN2 ( fraction )^EXPout ]= MyVAL ENDnote. The square
        ''' bracket opened in the SIGN run is closed by the "]=" at the start of the result run, so
        ''' that run differs from the usual "= MyVAL".
        ''' </summary>
        Public Sub Add_OneParameterMergeOneParamMergeTwoParameterFraction(ByRef PARAM As String, ByRef Subscr As String, ByRef VAL1 As String, ByRef VAL1sub As String, ByRef VAL2 As String, ByRef VAL2sub As String, ByRef SIGN2 As String, ByRef SIGN As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef EXPout As String, ByRef MyVAL As String, ByRef ENDnote As String)

            Dim H As String
            H = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= " & VAL1 & " '/>"
            If VAL1sub <> "" Then H = H & "<s v='" & VAL1sub & "'/>"
            ' SIGN, a space and the opening square bracket are fused with VAL2, so SIGN "+" and
            ' VAL2 "b" give "+ [b".
            H = H & "<x v='" & SIGN & " [" & VAL2 & "'/>"
            If VAL2sub <> "" Then H = H & "<s v='" & VAL2sub & "'/>"
            H = H & "<x v='" & SIGN2 & " ('/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & PARAM2 & "'/>"
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v=')'/>"
            If EXPout <> "" Then H = H & "<e v='" & EXPout & "'/>"
            ' The cell with the closing parenthesis ends here, and the result cell starts by
            ' closing the square bracket.
            H = H & "</c><c><x v=']= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)

        End Sub
        ''' <summary>
        ''' Same bracketed layout, but with no second sign: the run before the fraction is just "
        ''' (". The fraction has one numerator term over two adjacent denominator terms.
        ''' </summary>
        Public Sub Add_OneParameterMergeOneParamTimesOneParameterByTwoFraction(ByRef PARAM As String, ByRef Subscr As String, ByRef VAL1 As String, ByRef VAL1sub As String, ByRef VAL2 As String, ByRef VAL2sub As String, ByRef SIGN As String, ByRef NUM1 As String, ByRef SubscrNUM1 As String, ByRef DENUM1 As String, ByRef SubscrDENUM1 As String, ByRef DENUM2 As String, ByRef SubscrDENUM2 As String, ByRef EXPout As String, ByRef MyVAL As String, ByRef ENDnote As String)

            Dim H As String
            H = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= " & VAL1 & " '/>"
            If VAL1sub <> "" Then H = H & "<s v='" & VAL1sub & "'/>"
            H = H & "<x v='" & SIGN & " [" & VAL2 & "'/>"
            If VAL2sub <> "" Then H = H & "<s v='" & VAL2sub & "'/>"
            H = H & "<x v=' ('/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubscrNUM1 <> "" Then H = H & "<s v='" & SubscrNUM1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENUM1 & "'/>"
            If SubscrDENUM1 <> "" Then H = H & "<s v='" & SubscrDENUM1 & "'/>"
            H = H & "<x v='" & DENUM2 & "'/>"
            If SubscrDENUM2 <> "" Then H = H & "<s v='" & SubscrDENUM2 & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v=')'/>"
            If EXPout <> "" Then H = H & "<e v='" & EXPout & "'/>"
            H = H & "</c><c><x v=']= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)

        End Sub
        ''' <summary>
        ''' Reads PARAM = VAL1 VAL2 fraction = result. The two leading factors are adjacent runs,
        ''' and only the numerator may carry an exponent.
        ''' </summary>
        Public Sub Add_TwoParametersTimesTwoParameterFraction(ByRef PARAM As String, ByRef Subscr As String, ByRef VAL1 As String, ByRef SubVal1 As String, ByRef VAL2 As String, ByRef SubVal2 As String, ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef DENUM2 As String, ByRef SubDENUM2 As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String
            H = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= " & VAL1 & " '/>"
            If SubVal1 <> "" Then H = H & "<s v='" & SubVal1 & "'/>"
            H = H & "<x v='" & VAL2 & " '/>"
            If SubVal2 <> "" Then H = H & "<s v='" & SubVal2 & "'/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENUM2 & "'/>"
            If SubDENUM2 <> "" Then H = H & "<s v='" & SubDENUM2 & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub

        ''' <summary>
        ''' Adds the numeric form. VAL2 is optional: when it is empty, both its symbolic run and the
        ''' " x VAL2num" part are left out. Example: VAL1num 2 and VAL2num 3 give the run "= 2  x 3"
        ''' with two spaces, then NUM1val over DENval, with exponents only where exp1 or exp2 is
        ''' non-empty.
        ''' </summary>
        Public Sub Add_TwoParametersTimesTwoParameterFractionExtended(ByRef PARAM As String, ByRef Subscr As String, ByRef VAL1 As String, ByRef SubVal1 As String, ByRef VAL2 As String, ByRef SubVal2 As String, ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef DENUM2 As String, ByRef SubDENUM2 As String, ByRef exp2 As String, ByRef MyVAL As String, ByRef ENDnote As String, ByRef VAL1num As Double, ByRef VAL2num As Double, ByRef NUM1val As Double, ByRef EXP1val As Double, ByRef EXP2val As Double, ByRef DENval As Double)
            Dim H As String
            H = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= " & VAL1 & " '/>"
            If SubVal1 <> "" Then H = H & "<s v='" & SubVal1 & "'/>"
            If VAL2 <> "" Then
                H = H & "<x v='" & VAL2 & " '/>"
                If SubVal2 <> "" Then H = H & "<s v='" & SubVal2 & "'/>"
            End If
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENUM2 & "'/>"
            If SubDENUM2 <> "" Then H = H & "<s v='" & SubDENUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            H = H & "</d></f>"
            ' This run is built across several statements; its closing quote and tag are added
            ' only after the optional second factor.
            H = H & "<c><x v='= " & VAL1num & " "
            If VAL2 <> "" Then
                H = H & " x " & VAL2num
            End If
            H = H & "'/></c>"
            H = H & "<f v='0'><n><x v='" & NUM1val & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & EXP1val & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENval & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & EXP2val & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub

        ''' <summary>
        ''' FractionPower is passed ByVal here and goes into the v attribute of both fractions;
        ''' otherwise the layout matches the overload above.
        ''' </summary>
        Public Sub Add_TwoParametersTimesTwoParameterFractionExtended(ByRef PARAM As String, ByRef Subscr As String, ByRef VAL1 As String, ByRef SubVal1 As String, ByRef VAL2 As String, ByRef SubVal2 As String, ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef DENUM2 As String, ByRef SubDENUM2 As String, ByRef exp2 As String, ByRef MyVAL As String, ByRef ENDnote As String, ByRef VAL1num As Double, ByRef VAL2num As Double, ByRef NUM1val As Double, ByRef EXP1val As Double, ByRef EXP2val As Double, ByRef DENval As Double, ByVal FractionPower As Integer)
            Dim H As String
            H = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= " & VAL1 & " '/>"
            If SubVal1 <> "" Then H = H & "<s v='" & SubVal1 & "'/>"
            If VAL2 <> "" Then
                H = H & "<x v='" & VAL2 & " '/>"
                If SubVal2 <> "" Then H = H & "<s v='" & SubVal2 & "'/>"
            End If
            H = H & "</c>"
            H = H & "<f v='" & FractionPower & "'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENUM2 & "'/>"
            If SubDENUM2 <> "" Then H = H & "<s v='" & SubDENUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & VAL1num & " "
            If VAL2 <> "" Then
                H = H & " x " & VAL2num
            End If
            H = H & "'/></c>"
            H = H & "<f v='" & FractionPower & "'><n><x v='" & NUM1val & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & EXP1val & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & DENval & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & EXP2val & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub

        ''' <summary>
        ''' Reads PARAM = fraction a over b, then (c + fraction d over e f, then g )= result. Unlike
        ''' most builders, each fraction sits inside its own c cell, and the plus between c and the
        ''' second fraction is fixed. FractionPower1 is an Integer and FractionPower2 a String, and
        ''' both are written as text into the v attributes.
        ''' </summary>
        Public Sub Add_TwoParametersFractionTimesParameterMinusFractionMinusParameter(ByRef PARAM As String, ByRef Subscr As String, ByRef FractionPower1 As Integer, ByRef a As String, ByRef aSUB As String, ByRef aEXP As String, ByRef b As String, ByRef bSUB As String, ByRef bEXP As String, ByRef FractionPower2 As String, ByRef c As String, ByRef cSUB As String, ByRef cEXP As String, ByRef d As String, ByRef dSUB As String, ByRef dEXP As String, ByRef e As String, ByRef eSUB As String, ByRef eEXP As String, ByRef f As String, ByRef fSUB As String, ByRef fEXP As String, ByRef g As String, ByRef gSUB As String, ByRef MyVAL As String, ByRef ENDnote As String)

            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= '/>"
            H = H & "</c><c>"

            H = H & "<f v='" & FractionPower1 & "'><n><x v='" & a & "'/>"
            If aSUB <> "" Then H = H & "<s v='" & aSUB & "'/>"
            If aEXP <> "" Then H = H & "<e v='" & aEXP & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & b & "'/>"
            If bSUB <> "" Then H = H & "<s v='" & bSUB & "'/>"
            If bEXP <> "" Then H = H & "<e v='" & bEXP & "'/>"
            H = H & "</d></f>"

            H = H & "</c>"
            ' The opening parenthesis is fused with c, so the subscript and exponent of c follow
            ' inside it.
            H = H & "<c><x v='(" & c & "'/>"
            If cSUB <> "" Then H = H & "<s v='" & cSUB & "'/>"
            If cEXP <> "" Then H = H & "<e v='" & cEXP & "'/>"
            H = H & "<x v='+'/>"
            H = H & "</c><c>"

            H = H & "<f v='" & FractionPower2 & "'><n><x v='" & d & "'/>"
            If dSUB <> "" Then H = H & "<s v='" & dSUB & "'/>"
            If dEXP <> "" Then H = H & "<e v='" & dEXP & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & e & "'/>"
            If eSUB <> "" Then H = H & "<s v='" & eSUB & "'/>"
            If eEXP <> "" Then H = H & "<e v='" & eEXP & "'/>"
            ' The denominator of the second fraction has two adjacent terms, e and f, with no
            ' operator added.
            H = H & "<x v='" & f & "'/>"
            If fSUB <> "" Then H = H & "<s v='" & fSUB & "'/>"
            If fEXP <> "" Then H = H & "<e v='" & fEXP & "'/>"
            H = H & "</d></f>"
            H = H & "</c>"
            H = H & "<c><x v='" & g & "'/>"
            If gSUB <> "" Then H = H & "<s v='" & gSUB & "'/>"
            H = H & "</c>"
            ' This closing parenthesis matches the one opened before c.
            H = H & "<c><x v=')= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Three fractions, separated by sign2 and sign3 runs in their own cells. Only a leading
        ''' sign1 of exactly "-" is shown.
        ''' </summary>
        Public Sub Add_ThreeFractionsAddSubtract(ByRef PARAM As String, ByRef Subscr As String, ByRef sign1 As String, ByRef FractionPower1 As Integer, ByRef a As String, ByRef aSUB As String, ByRef aEXP As String, ByRef b As String, ByRef bSUB As String, ByRef bEXP As String, ByRef sign2 As String, ByRef FractionPower2 As String, ByRef c As String, ByRef cSUB As String, ByRef cEXP As String, ByRef d As String, ByRef dSUB As String, ByRef dEXP As String, ByRef sign3 As String, ByRef FractionPower3 As String, ByRef e As String, ByRef eSUB As String, ByRef eEXP As String, ByRef f As String, ByRef fSUB As String, ByRef fEXP As String, ByRef MyVAL As String, ByRef ENDnote As String)

            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            ' addsign stays Nothing unless sign1 is "-", and & treats Nothing as empty. So sign1
            ' "+" or "" both give the run "= ", while "-" gives "= -".
            Dim addsign As String
            If sign1 = "-" Then addsign = "-"
            H = H & "<x v='= " & addsign & "'/>"
            H = H & "</c>"

            H = H & "<f v='" & FractionPower1 & "'><n><x v='" & a & "'/>"
            If aSUB <> "" Then H = H & "<s v='" & aSUB & "'/>"
            If aEXP <> "" Then H = H & "<e v='" & aEXP & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & b & "'/>"
            If bSUB <> "" Then H = H & "<s v='" & bSUB & "'/>"
            If bEXP <> "" Then H = H & "<e v='" & bEXP & "'/>"
            H = H & "</d></f>"

            ' sign2 sits alone in its cell between the first and second fractions.
            H = H & "<c><x v='" & sign2 & "'/>"
            H = H & "</c>"
            H = H & "<f v='" & FractionPower2 & "'><n><x v='" & c & "'/>"
            If cSUB <> "" Then H = H & "<s v='" & cSUB & "'/>"
            If cEXP <> "" Then H = H & "<e v='" & cEXP & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & d & "'/>"
            If dSUB <> "" Then H = H & "<s v='" & dSUB & "'/>"
            If dEXP <> "" Then H = H & "<e v='" & dEXP & "'/>"
            H = H & "</d></f>"

            H = H & "<c><x v='" & sign3 & "'/>"
            H = H & "</c>"
            H = H & "<f v='" & FractionPower3 & "'><n><x v='" & e & "'/>"
            If eSUB <> "" Then H = H & "<s v='" & eSUB & "'/>"
            If eEXP <> "" Then H = H & "<e v='" & eEXP & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & f & "'/>"
            If fSUB <> "" Then H = H & "<s v='" & fSUB & "'/>"
            If fEXP <> "" Then H = H & "<e v='" & fEXP & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)

        End Sub

        ''' <summary>
        ''' Two-fraction version of Add_ThreeFractionsAddSubtract, with the same leading-sign rule.
        ''' </summary>
        Public Sub Add_TwoFractionsAddSubtract(ByRef PARAM As String, ByRef Subscr As String, ByRef sign1 As String, ByRef FractionPower1 As Integer, ByRef a As String, ByRef aSUB As String, ByRef aEXP As String, ByRef b As String, ByRef bSUB As String, ByRef bEXP As String, ByRef sign2 As String, ByRef FractionPower2 As String, ByRef c As String, ByRef cSUB As String, ByRef cEXP As String, ByRef d As String, ByRef dSUB As String, ByRef dEXP As String, ByRef MyVAL As String, ByRef ENDnote As String)

            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            Dim addsign As String
            If sign1 = "-" Then addsign = "-"
            H = H & "<x v='= " & addsign & "'/>"
            H = H & "</c>"

            H = H & "<f v='" & FractionPower1 & "'><n><x v='" & a & "'/>"
            If aSUB <> "" Then H = H & "<s v='" & aSUB & "'/>"
            If aEXP <> "" Then H = H & "<e v='" & aEXP & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & b & "'/>"
            If bSUB <> "" Then H = H & "<s v='" & bSUB & "'/>"
            If bEXP <> "" Then H = H & "<e v='" & bEXP & "'/>"
            H = H & "</d></f>"

            H = H & "<c><x v='" & sign2 & "'/>"
            H = H & "</c>"
            H = H & "<f v='" & FractionPower2 & "'><n><x v='" & c & "'/>"
            If cSUB <> "" Then H = H & "<s v='" & cSUB & "'/>"
            If cEXP <> "" Then H = H & "<e v='" & cEXP & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & d & "'/>"
            If dSUB <> "" Then H = H & "<s v='" & dSUB & "'/>"
            If dEXP <> "" Then H = H & "<e v='" & dEXP & "'/>"
            H = H & "</d></f>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)

        End Sub

        ''' <summary>
        ''' Copies every stored row, in order, onto the end of MyO. Existing entries in MyO are
        ''' kept, duplicates are not filtered, and MyO must not be Nothing.
        ''' </summary>
        Public Sub AddToListOfString(ByRef MyO As List(Of String))
            For I As Integer = 0 To MyRow.Count - 1
                MyO.Add(MyRow(I))
            Next
        End Sub
        ''' <summary>
        ''' Turns a two-dimensional string table into plain text rows. The first index is the column
        ''' and the second is the row, so S(1, 2) is column 1 of row 2, and each row's cells are
        ''' joined with four spaces.
        ''' </summary>
        Public Sub Add_Table(ByRef S(,) As String, ByRef MyTitle As String)
            ' A Nothing table adds nothing, not even the title.
            If S Is Nothing Then Exit Sub
            If MyTitle <> "" Then Add_SimpleText(MyTitle)
            Dim myRowTxt As String
            Dim J As Integer
            ' The outer loop walks the second dimension, so each pass builds one output line.
            For I As Integer = 0 To S.GetUpperBound(1)
                J = 0
                myRowTxt = ""
                ' Example: upper bounds (1, 2) give three lines, each of the form "S(0,I)
                ' S(1,I)".
                myRowTxt = S(J, I)
                For J = 1 To S.GetUpperBound(0)
                    myRowTxt = myRowTxt & "    " & S(J, I)
                Next
                ' With more than one column the separators keep the text non-empty, so only a
                ' single-column table can skip a line, when its cell is empty or Nothing.
                If myRowTxt <> "" Then
                    ' Apostrophes are removed because Add_SimpleText puts the text inside a
                    ' single-quoted attribute.
                    myRowTxt = myRowTxt.Replace("'", "")
                    Add_SimpleText(myRowTxt)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Like Add_FractionGeneric without a denominator. The term runs are placed directly in the
        ''' row between the label cell and the result cell, not inside a cell or a fraction.
        ''' </summary>
        Public Sub Add_MergeGeneric(ByRef PARAM As String, ByRef Subscr As String, ByRef signsNUM() As String, ByRef NUM() As String, ByRef SubNum() As String, ByRef expNum() As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= '/>"
            H = H & "</c>"
            ' As in Add_FractionGeneric, signsNUM, SubNum and expNum must have at least as many
            ' elements as NUM.
            For I As Integer = 0 To NUM.GetUpperBound(0)
                H = H & "<x v='" & signsNUM(I) & NUM(I) & "'/>"
                If SubNum(I) <> "" Then H = H & "<s v='" & SubNum(I) & "'/>"
                If expNum(I) <> "" Then H = H & "<e v='" & expNum(I) & "'/>"
            Next
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' Reads PARAM = VAL1 Sign1 fraction (VAL2 Sign2 VAL3) = result. The fraction has two
        ''' numerator and two denominator terms, with the optional sign runs SignNum1 and SignDenum1
        ''' between them.
        ''' </summary>
        Public Sub Add_OneParameterMergeFractionFourParamTimesTwoParamMerge(ByRef PARAM As String, ByRef Subscr As String, ByRef VAL1 As String, ByRef VAL1sub As String, ByRef Sign1 As String, ByRef NUM1 As String, ByRef SubNum1 As String, ByRef exp1 As String, ByRef SignNum1 As String, ByRef NUM2 As String, ByRef SubNUM2 As String, ByRef exp2 As String, ByRef DENUM3 As String, ByRef SubDENUM3 As String, ByRef exp3 As String, ByRef SignDenum1 As String, ByRef DENUM4 As String, ByRef SubDENUM4 As String, ByRef exp4 As String, ByRef VAL2 As String, ByRef VAL2sub As String, ByRef Sign2 As String, ByRef VAL3 As String, ByRef VAL3sub As String, ByRef MyVAL As String, ByRef ENDnote As String)
            Dim H As String = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= " & VAL1 & " '/>"
            If VAL1sub <> "" Then H = H & "<s v='" & VAL1sub & "'/>"

            H = H & "<x v='" & Sign1 & " '/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & NUM1 & "'/>"
            If SubNum1 <> "" Then H = H & "<s v='" & SubNum1 & "'/>"
            If exp1 <> "" Then H = H & "<e v='" & exp1 & "'/>"
            ' Unlike Add_FractionTwoByTwo, the sign is a separate run and is skipped when empty.
            If SignNum1 <> "" Then H = H & "<x v='" & SignNum1 & "'/>"
            H = H & "<x v='" & NUM2 & "'/>"
            If SubNUM2 <> "" Then H = H & "<s v='" & SubNUM2 & "'/>"
            If exp2 <> "" Then H = H & "<e v='" & exp2 & "'/>"
            H = H & "</n>"
            H = H & "<d>"
            H = H & "<x v='" & DENUM3 & "'/>"
            If SubDENUM3 <> "" Then H = H & "<s v='" & SubDENUM3 & "'/>"
            If exp3 <> "" Then H = H & "<e v='" & exp3 & "'/>"
            If SignDenum1 <> "" Then H = H & "<x v='" & SignDenum1 & "'/>"
            H = H & "<x v='" & DENUM4 & "'/>"
            If SubDENUM4 <> "" Then H = H & "<s v='" & SubDENUM4 & "'/>"
            If exp4 <> "" Then H = H & "<e v='" & exp4 & "'/>"
            H = H & "</d></f>"

            ' The trailing factor is bracketed with fixed parentheses, and Sign2 is followed by a
            ' space before VAL3.
            H = H & "<c><x v='(" & VAL2 & "'/>"
            If VAL2sub <> "" Then H = H & "<s v='" & VAL2sub & "'/>"
            H = H & "<x v='" & Sign2 & " " & VAL3 & " '/>"
            If VAL3sub <> "" Then H = H & "<s v='" & VAL3sub & "'/>"
            H = H & "<x v=')'/>"
            H = H & "</c>"
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
        ''' <summary>
        ''' When EXP_FRACTION is non-empty, the fraction is wrapped in parentheses: "(" ends the
        ''' first cell, and a cell with ")" and the exponent follows the fraction. Otherwise the row
        ''' is the same as Add_OneParameterMergeTwoParameterFraction.
        ''' </summary>
        Public Sub Add_OneParameterMergeTwoParameterFractionWithExponent(ByRef PARAM As String, ByRef Subscr As String, ByRef VAL1 As String, ByRef VAL1sub As String, ByRef SIGN As String, ByRef PARAM1 As String, ByRef Subscr1 As String, ByRef PARAM2 As String, ByRef Subscr2 As String, ByRef MyVAL As String, ByRef ENDnote As String, ByRef EXP_FRACTION As String)

            Dim H As String
            H = "<row><c><x v='" & PARAM & "'/>"
            If Subscr <> "" Then H = H & "<s v='" & Subscr & "'/>"
            H = H & "<x v='= " & VAL1 & " '/>"
            If VAL1sub <> "" Then H = H & "<s v='" & VAL1sub & "'/>"
            H = H & "<x v='" & SIGN & " '/>"
            If EXP_FRACTION <> "" Then H = H & "<x v='('/>"
            H = H & "</c>"
            H = H & "<f v='0'><n><x v='" & PARAM1 & "'/>"
            If Subscr1 <> "" Then H = H & "<s v='" & Subscr1 & "'/>"
            H = H & "</n>"
            H = H & "<d><x v='" & PARAM2 & "'/>"
            If Subscr2 <> "" Then H = H & "<s v='" & Subscr2 & "'/>"
            H = H & "</d></f>"
            ' The closing parenthesis and the exponent share one cell, which comes before the
            ' result cell.
            If EXP_FRACTION <> "" Then
                H = H & "<c><x v=')'/> "
                H = H & "<e v='" & EXP_FRACTION & "'/></c>"
            End If
            H = H & "<c><x v='= " & MyVAL & " " & ENDnote & "'/></c></row>"
            MyRow.Add(H)
        End Sub
    End Class


End Module
End Namespace
