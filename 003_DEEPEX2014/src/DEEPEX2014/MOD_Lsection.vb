' Represents a length interval from Li to Lf with step dL and a section index, and can copy itself
' and test whether a value lies inside it.
Imports DEEPEX2014.MOD_PILE_DEEPFND
Namespace DEEPEX2014
Public Module MOD_Lsection
    Public Class Lsection
        Public Li As Single = 0
        Public Lf As Single
        Public dL As Single
        Public NonHelicalIndex As Integer
        Public IsTampered As Boolean
        Public PreviousSection As Integer
        ''' <summary>
        ''' Copies every field into a new instance.
        ''' </summary>
        Public Function clone()
            Dim myLsection As New Lsection(0, 0)
            myLsection.Li = Li
            myLsection.Lf = Lf
            myLsection.dL = dL
            myLsection.NonHelicalIndex = NonHelicalIndex
            myLsection.PreviousSection = PreviousSection
            myLsection.IsTampered = IsTampered


            Return myLsection
        End Function
        ''' <summary>
        ''' Sets both Lf and dL to h while Li stays 0, so the defaults give an interval from 0 to 3.
        ''' </summary>
        Public Sub New(Optional h = 3, Optional SecIndex = 0)
            Lf = h
            dL = h
            NonHelicalIndex = SecIndex
        End Sub

        Public Function isWithIn(x)
            ' Both ends count as inside after rounding to six decimals, so x = 3.0000001 falls
            ' within Lf = 3.
            If (Math.Round(x, 6) >= Math.Round(Li, 6) And Math.Round(x, 6) <= Math.Round(Lf, 6)) Then Return True Else Return False
        End Function
    End Class
End Module
End Namespace
