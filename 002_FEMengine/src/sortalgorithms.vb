''' <summary>
''' Appends a column and a value to the ends of two parallel lists. No ordering is applied, so
''' entries stay in call order.
''' </summary>
Module sortalgorithms
    Sub insertionSort(ByRef columnlist, ByRef valuelist, ByRef column, ByRef value)
        columnlist.Add(column)
        valuelist.add(value)
    End Sub
End Module
