' Three overloads of GetActiveSupportsOnWall scan a support list for supports active at step MyN
' and attached to wall Windex at either end. They write the matching list indices into N_SP and
' return the last filled index, so -1 means none. The longer overloads can also skip supports
' below an elevation, and the longest records each kept support's Z alongside.
Imports System
Imports System.Math
Imports System.Collections.Generic
Imports MathNet.Numerics
Imports Microsoft.VisualBasic
Imports System.Windows.Forms

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
#Region "CALCULATE RELATIVE HEIGHT CMD"

    Function GetActiveSupportsOnWall(ByRef Windex As Integer, ByRef MyN As Integer, ByRef MySP As List(Of MOD_Supports.Support), ByRef N_SP() As Integer) As Integer
        Dim i As Integer
        Dim outX = -1
        ' An empty list returns -1 before N_SP is touched, so the caller's array is left as
        ' passed.
        If MySP.Count = 0 Then
            Return outX
        End If
        Try
            For i = 0 To MySP.Count - 1
                If MySP(i).IsActive(MyN) Then
                    ' A support counts if the wall is at its start or its end.
                    If MySP(i).WallIndex = Windex Or MySP(i).WallIndexEnd = Windex Then
                        outX = outX + 1
                        ' The array grows by one per match: matches at positions 2 and 5 give N_SP
                        ' = {2, 5} and a return of 1.
                        ReDim Preserve N_SP(outX)
                        N_SP(outX) = i
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return outX
    End Function


    Function GetActiveSupportsOnWall(ByRef Windex As Integer, ByRef MyN As Integer, ByRef MySP As List(Of MOD_Supports.Support), ByRef N_SP() As Integer, ByRef OptAboveExc As Boolean, ByRef ELexc As Double) As Integer
        Dim i As Integer
        Dim outX = -1
        If MySP Is Nothing Then Return outX
        Try
            For i = 0 To MySP.Count - 1
                If MySP(i).IsActive(MyN) Then
                    If MySP(i).WallIndex = Windex Or MySP(i).WallIndexEnd = Windex Then
                        If OptAboveExc Then
                            ' Only Z strictly below ELexc is skipped, so a support at exactly
                            ' ELexc is kept.
                            If MySP(i).Z < ELexc Then Continue For 'Escono solo gli appoggi sotto esc
                        End If
                        outX = outX + 1
                        ReDim Preserve N_SP(outX)
                        N_SP(outX) = i
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return outX
    End Function

    Function GetActiveSupportsOnWall(ByRef Windex As Integer, ByRef MyN As Integer, ByRef MySP As List(Of MOD_Supports.Support), ByRef N_SP() As Integer, ByRef OptAboveExc As Boolean, ByRef ELexc As Double, ByRef EL_SP() As Double) As Integer
        Dim i As Integer
        Dim outX = -1
        ' Both outputs are cleared first, so with no match they come back as Nothing.
        EL_SP = Nothing
        N_SP = Nothing
        If MySP.Count = 0 Then
            Return outX
        End If
        Try
            For i = 0 To MySP.Count - 1
                If MySP(i).IsActive(MyN) Then
                    If MySP(i).WallIndex = Windex Or MySP(i).WallIndexEnd = Windex Then
                        If OptAboveExc Then
                            If MySP(i).Z < ELexc Then Continue For 'Escono solo gli appoggi sotto esc
                        End If
                        outX = outX + 1
                        ReDim Preserve N_SP(outX)
                        ReDim Preserve EL_SP(outX)
                        N_SP(outX) = i
                        ' EL_SP(k) is the elevation of the support at list index N_SP(k).
                        EL_SP(outX) = MySP(i).Z
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return outX
    End Function

#End Region


End Module
End Namespace
