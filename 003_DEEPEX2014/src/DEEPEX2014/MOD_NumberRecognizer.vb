' Turns a list of words into numbers, reading digit strings directly and spelled-out English
' number words through a fixed vocabulary. The recognizer keeps that vocabulary as a list of
' items, and tags each one as a plain number, an order of magnitude, a sign or a decimal point.
' SynthesizeNumberList calls SynthesizeNumber again and again. Each call finds the next usable
' word, gathers the unbroken run of vocabulary words that follows it, turns each word into its
' vocabulary index and hands that index list to SynthesizeNumberFromItemList to combine. The start
' position is passed by reference, so each call resumes just past the words the previous call
' used.
Imports System
Imports System.Speech
Imports System.Globalization

Namespace DEEPEX2014
Module MOD_NumberRecognizer
    ''' <summary>
    ''' Module-level instance; constructing it fills BasicItems, so callers can use it without
    ''' further setup.
    ''' </summary>
    Public MyNumberRecognizer As New NumberRecognizer
    Public Class NumberRecognizer
        ''' <summary>
        ''' Searched front to back by IsContained and ReturnMatchingIndex, so when two entries share
        ''' a name, the index of the first one added is returned.
        ''' </summary>
        Public BasicItems As List(Of NumberRecognitionItem)
        ''' <summary>
        ''' Item kinds stored in NumberRecognitionItem.ItemType; SynthesizeNumberFromItemList
        ''' branches on these values.
        ''' </summary>
        Public Const Type_Number As Integer = 0
        Public Const Type_Order As Integer = 1
        Public Const Type_Sign As Integer = 2
        Public Const Type_Decimal As Integer = 3
        Public Sub New()
            BasicItems = New List(Of NumberRecognitionItem)
            SetDefaultNumbers()
        End Sub
        ''' <summary>
        ''' Number words get Order 1, and order words use their magnitude as both Value and Order.
        ''' Sign and decimal words pass Nothing, which becomes 0 for the Integer parameters. Only
        ''' lowercase names are stored, which matches the lookups because they lower the input
        ''' before comparing.
        ''' </summary>
        Sub SetDefaultNumbers()
            Dim Nam As String
            Dim MyNumber As NumberRecognitionItem

            Nam = "one"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 1, 1)
            AddToItems(MyNumber)

            Nam = "two"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 2, 1)
            AddToItems(MyNumber)

            Nam = "three"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 3, 1)
            AddToItems(MyNumber)

            Nam = "four"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 4, 1)
            AddToItems(MyNumber)

            Nam = "five"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 5, 1)
            AddToItems(MyNumber)

            Nam = "six"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 6, 1)
            AddToItems(MyNumber)

            Nam = "six"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 7, 1)
            AddToItems(MyNumber)

            Nam = "seven"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 7, 1)
            AddToItems(MyNumber)

            Nam = "eight"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 8, 1)
            AddToItems(MyNumber)

            Nam = "nine"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 9, 1)
            AddToItems(MyNumber)

            Nam = "ten"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 10, 1)
            AddToItems(MyNumber)

            Nam = "eleven"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 11, 1)
            AddToItems(MyNumber)

            Nam = "twelve"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 12, 1)
            AddToItems(MyNumber)

            Nam = "thirteen"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 13, 1)
            AddToItems(MyNumber)

            Nam = "fourteen"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 14, 1)
            AddToItems(MyNumber)

            Nam = "fifteen"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 15, 1)
            AddToItems(MyNumber)

            Nam = "sixteen"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 16, 1)
            AddToItems(MyNumber)

            Nam = "seventeen"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 17, 1)
            AddToItems(MyNumber)

            Nam = "eighteen"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 18, 1)
            AddToItems(MyNumber)

            Nam = "nineteen"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 19, 1)
            AddToItems(MyNumber)

            Nam = "twenty"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 20, 1)
            AddToItems(MyNumber)

            Nam = "thirty"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 30, 1)
            AddToItems(MyNumber)

            Nam = "forty"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 40, 1)
            AddToItems(MyNumber)

            Nam = "fifty"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 50, 1)
            AddToItems(MyNumber)

            Nam = "sixty"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 60, 1)
            AddToItems(MyNumber)

            Nam = "seventy"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 70, 1)
            AddToItems(MyNumber)

            Nam = "eighty"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 80, 1)
            AddToItems(MyNumber)

            Nam = "ninety"
            MyNumber = New NumberRecognitionItem(Nam, Type_Number, 90, 1)
            AddToItems(MyNumber)

            ' An order word takes effect by multiplying the current term by Order, not by adding
            ' Value.
            Nam = "hundred"
            MyNumber = New NumberRecognitionItem(Nam, Type_Order, 100, 100)
            AddToItems(MyNumber)

            Nam = "thousand"
            MyNumber = New NumberRecognitionItem(Nam, Type_Order, 1000, 1000)
            AddToItems(MyNumber)

            Nam = "million"
            MyNumber = New NumberRecognitionItem(Nam, Type_Order, 1000000, 1000000)
            AddToItems(MyNumber)

            ' The plural maps to the same magnitude, so "two millions" reads like "two million".
            Nam = "millions"
            MyNumber = New NumberRecognitionItem(Nam, Type_Order, 1000000, 1000000)
            AddToItems(MyNumber)

            Nam = "point"
            MyNumber = New NumberRecognitionItem(Nam, Type_Decimal, Nothing, Nothing)
            AddToItems(MyNumber)

            Nam = "minus"
            ' The -1 Value becomes the overall sign factor, but only when this word comes first in
            ' a run.
            MyNumber = New NumberRecognitionItem(Nam, Type_Sign, -1, Nothing)
            AddToItems(MyNumber)

            Nam = "negative"
            MyNumber = New NumberRecognitionItem(Nam, Type_Sign, -1, Nothing)
            AddToItems(MyNumber)

        End Sub
        Sub AddToItems(ByRef NR As NumberRecognitionItem)
            BasicItems.Add(NR)
        End Sub
        ''' <summary>
        ''' Reads one number from iStart, or from the beginning when iStart is negative, and moves
        ''' iStart past the words it used. For {"total","two","hundred","five","items"} from -1, the
        ''' run is indexes 1 to 3, the result is 205 and iStart becomes 4. Returns NaN and leaves
        ''' iStart unchanged when no usable word remains.
        ''' </summary>
        Function SynthesizeNumber(ByRef MyWords As List(Of String), Optional ByRef iStart As Integer = -1) As Double
            Dim NumberOut As Double = Double.NaN
            Dim i1, i2 As Integer
            Dim NList As List(Of Integer) 'a list of all the potential indexes;  continuing until next gibberish

            If iStart < 0 Then i1 = Find1stValidIndx(MyWords) Else i1 = Find1stValidIndx(MyWords, iStart)
            If i1 < 0 Then Return NumberOut 'there weren't any words ok to make numbers with

            ' A digit token is taken on its own and never joined with the words around it.
            If IsNumeric(MyWords(i1)) Then 'it was a number
                NumberOut = CDbl(MyWords(i1))
                iStart = i1 + 1
            Else
                ' The run ends at the first word not in the vocabulary, digit tokens included, so
                ' {"five","3"} gives 5 now and 3 on the next call. A negative result means only
                ' the word at i1 qualified.
                i2 = FindLastNextValidIndx(MyWords, i1)
                If i2 < 0 Then i2 = i1
                NList = New List(Of Integer)
                For i = i1 To i2  'this sub takes the word itself and convert it to its dict index
                    NList.Add(ReturnMatchingIndex(MyWords(i)))
                Next
                iStart = i2 + 1
                NumberOut = SynthesizeNumberFromItemList(NList)
            End If
            Return NumberOut
        End Function
        Function SynthesizeNumberList(ByRef MyWords As List(Of String)) As List(Of Double)
            Dim NumberList As New List(Of Double)
            Dim MaxAnalyzeIndx As Integer = MyWords.Count - 1
            Dim CurIndx As Integer = -1
            Dim NewNumber As Double

            ' CurIndx starts at -1, so the first call searches from index 0; each later call
            ' resumes where the previous one stopped.
            NewNumber = SynthesizeNumber(MyWords, CurIndx)
            ' An empty list, not a list holding NaN, signals that no number was found at all.
            If Double.IsNaN(NewNumber) Then
                Return New List(Of Double)
            Else
                NumberList.Add(NewNumber)
                Do Until CurIndx > MaxAnalyzeIndx
                    NewNumber = SynthesizeNumber(MyWords, CurIndx)
                    ' A run with no leading number word, such as a lone "hundred", also returns
                    ' NaN. That stops the scan, so any numbers after it are not read.
                    If Double.IsNaN(NewNumber) Then Exit Do Else NumberList.Add(NewNumber)
                    If CurIndx > MaxAnalyzeIndx Then Exit Do
                Loop
            End If
            Return NumberList
        End Function
        ''' <summary>
        ''' Returns the first index at or after iStart that holds either a digit string (by
        ''' IsNumeric) or a vocabulary word, or -1 when there is none. A negative iStart searches
        ''' from 0, and an iStart past the end yields -1.
        ''' </summary>
        Private Function Find1stValidIndx(ByRef MyWords As List(Of String), Optional iStart As Integer = -1) As Integer
            Dim FoundIndx As Integer = -1
            If iStart < 0 Then
                For j = 0 To MyWords.Count - 1
                    If IsNumeric(MyWords(j)) Then
                        FoundIndx = j
                        Exit For
                    Else
                        If IsContained(MyWords(j).ToLower) Then
                            FoundIndx = j
                            Exit For
                        End If
                    End If
                Next

            Else
                For j = iStart To MyWords.Count - 1
                    If IsNumeric(MyWords(j)) Then
                        FoundIndx = j
                        Exit For
                    Else
                        If IsContained(MyWords(j).ToLower) Then
                            FoundIndx = j
                            Exit For
                        End If
                    End If
                Next

            End If
            Return FoundIndx
        End Function
        ''' <summary>
        ''' Returns the last index of the unbroken run of vocabulary words after i1. It returns -1
        ''' when the very next word is not in the vocabulary or i1 is the last word.
        ''' </summary>
        Private Function FindLastNextValidIndx(ByRef MyWords As List(Of String), ByRef i1 As Integer) As Integer
            Dim FoundIndx As Integer = -1
            For j = i1 + 1 To MyWords.Count - 1
                If IsContained(MyWords(j).ToLower) Then
                    FoundIndx = j
                Else
                    Exit For
                End If
            Next
            Return FoundIndx
        End Function
        ''' <summary>
        ''' Matching ignores the case of the input, because names are stored in lowercase and the
        ''' word is lowered before comparing.
        ''' </summary>
        Function IsContained(ByRef myword As String) As Boolean
            Dim WasFound As Boolean
            For j = 0 To BasicItems.Count - 1
                If BasicItems(j).Name = myword.ToLower Then
                    WasFound = True
                    Exit For
                End If
            Next
            Return WasFound
        End Function
        ''' <summary>
        ''' Callers only pass words that IsContained accepted, so the -1 result does not reach
        ''' SynthesizeNumberFromItemList.
        ''' </summary>
        Function ReturnMatchingIndex(ByRef myword As String) As Integer
            Dim NumberIndex As Integer = -1
            For j = 0 To BasicItems.Count - 1
                If BasicItems(j).Name = myword.ToLower Then
                    NumberIndex = j
                    Exit For
                End If
            Next
            Return NumberIndex
        End Function
        ''' <summary>
        ''' Combines dictionary indexes into one value. Each Number word starts a new term and each
        ''' Order word merges the trailing terms smaller than itself into one term and multiplies it,
        ''' then all terms are summed. For example, "two
        ''' hundred fifty" gives [200, 50] = 250, and "three thousand four hundred" gives [3000,
        ''' 400] = 3400.
        ''' </summary>
        Private Function SynthesizeNumberFromItemList(ByRef MyL As List(Of Integer)) As Double
            ' Stays NaN unless at least one term is collected, which is how callers detect an
            ' unusable run.
            Dim myNumber As Double = Double.NaN
            Dim myNList As New List(Of Double)
            ' Number values after a decimal word are appended here one after another, so "point
            ' two five" builds "0.25" while "point twenty five" builds "0.205".
            Dim mydec As String = "0."
            Dim PossibleDecimal As Double
            Dim sig As Double = 1.0
            ' Index of the last term in myNList, the one the next order word scales.
            Dim jDouble As Integer

            Dim MaxIndex As Integer = MyL.Count - 1
            Dim j As Integer

            ' A sign word counts only in the first position; a run made of that word alone leaves
            ' the list empty and returns NaN.
            If BasicItems(MyL(0)).ItemType = Type_Sign Then
                sig = BasicItems(MyL(0)).Value
                j = 1
                If MaxIndex = 0 Then GoTo finished
            End If
            ' The first remaining item must be a plain number; a run that starts with an order or
            ' decimal word jumps to finished with no terms and returns NaN.
            If BasicItems(MyL(j)).ItemType = Type_Number Then
                myNList.Add(BasicItems(MyL(j)).Value)
                jDouble = myNList.Count - 1
                If j = MaxIndex Then GoTo finished
            Else
                GoTo finished
            End If
            For j = j + 1 To MaxIndex
                Select Case BasicItems(MyL(j)).ItemType
                    Case Type_Decimal
                        ' A trailing decimal word with nothing after it is ignored, so "five
                        ' point" gives 5.
                        If j = MaxIndex Then GoTo finished  'KLUGDE...IF THE ONLY ITEM LEFT IS THE DECIMAL,

                        ' Only number items after the decimal word are kept and order words there
                        ' are skipped. Processing ends here, so nothing after the point is scaled.
                        For i = j + 1 To MaxIndex
                            If BasicItems(MyL(i)).ItemType = Type_Number Then mydec &= BasicItems(MyL(i)).Value
                        Next
                        GoTo finished
                    Case Type_Order
                        ' Merges the trailing terms smaller than this order and scales the result,
                        ' so "twenty five thousand" gives 25000.
                        Do While jDouble > 0 AndAlso myNList(jDouble) < BasicItems(MyL(j)).Order AndAlso myNList(jDouble - 1) < BasicItems(MyL(j)).Order
                            myNList(jDouble - 1) += myNList(jDouble)
                            myNList.RemoveAt(jDouble)
                            jDouble -= 1
                        Loop
                        ' Scales the term the loop left at jDouble. In "one million two hundred
                        ' thousand", the 1000000 term blocks merging, so only 200 becomes 200000
                        ' and the total is 1200000.
                        myNList(jDouble) *= BasicItems(MyL(j)).Order
                    Case Type_Number
                        myNList.Add(BasicItems(MyL(j)).Value)
                        jDouble = myNList.Count - 1
                    ' Sign words after the first position land here and are ignored, so "five
                    ' minus three" sums to 8.
                    Case Else
                End Select
            Next
finished:
            If myNList.Count > 0 Then
                myNumber = 0
                For j = 0 To myNList.Count - 1
                    myNumber += myNList(j)
                Next
                myNumber *= sig
                ' The fraction carries the same sign, so "minus two point five" gives -2 + -0.5 =
                ' -2.5. With no decimal word, mydec is still "0.", which adds at most zero.
                If Double.TryParse(mydec, NumberStyles.Float, CultureInfo.InvariantCulture, PossibleDecimal) Then myNumber += PossibleDecimal * sig
            End If
            Return myNumber
        End Function
    End Class
    ''' <summary>
    ''' One vocabulary word: its kind, the Value it adds as a term or uses as a sign factor, and the
    ''' Order by which it scales a term.
    ''' </summary>
    Public Class NumberRecognitionItem
        Public Name As String 'the string associated with this item
        Public Const Type_Number As Integer = 0
        Public Const Type_Order As Integer = 1
        Public Const Type_Sign As Integer = 2
        Public Const Type_Decimal As Integer = 3
        Public ItemType As Integer
        ''' <summary>
        ''' Overwritten by SetVals from the constructor's Ord argument: order words store their
        ''' magnitude, plain numbers 1, and sign and decimal words 0.
        ''' </summary>
        Public Order As Double = 1
        Public Value As Integer
        Public Sign As Integer = 1
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Takes the value before the order but passes them to SetVals as order then value, which
        ''' is SetVals' parameter order, so each lands in its own field.
        ''' </summary>
        Public Sub New(ByRef Nam As String, ByRef MyType As Integer, myval As Integer, ByRef Ord As Integer)
            SetVals(Nam, MyType, Ord, myval)
        End Sub
        Sub SetVals(ByRef Nam As String, ByRef MyType As Integer, ByRef Ord As Integer, Optional MyVAl As Integer = 0)
            Name = Nam
            ItemType = MyType
            Order = Ord
            Value = MyVAl
        End Sub
    End Class

End Module
End Namespace
