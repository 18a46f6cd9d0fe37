' Holds a clock time as an hour byte and a minute byte, plus a byte flag for the half of the day.
Namespace DEEPEX2014
Partial Module MOD_DateTimeUtils

    Public Structure Time
        Public Hour As Byte
        Public Minute As Byte
        ''' <summary>
        ''' 0 = Am , 1 = Pm
        ''' </summary>
        ''' <remarks></remarks>
        Public Type As Byte
    End Structure

End Module
End Namespace
