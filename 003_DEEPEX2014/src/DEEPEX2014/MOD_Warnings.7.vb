' Checks a measured value against a warning's recorded threshold and builds warning entries from a
' template warning. CompareToValue reads the comparison code and threshold (ValueRec) of a
' warning. AddFromStandardWarning appends a copy of a template to a list, adding text suffixes and
' the caller's dataset, wall, stage and index positions. The FS_option overloads use FSval as the
' threshold whenever IsAvailable is set. Any exception during a comparison leaves the result
' False.
Option Strict Off
Option Explicit On
Namespace DEEPEX2014
Partial Module MOD_Warnings
    Partial Public Class Warning


#Region "Methods:"
        Public Function CompareToValue(ByRef W As Warning, ByRef MyVal As Double) As Boolean
            Dim res As Boolean = False
            Try
                ' Codes "-1", "0" and "1" mean less than, equal to and greater than the threshold,
                ' so with Comparison "1", ValueRec "5" and MyVal 7 the result is True. Any other
                ' code gives False. A non-numeric ValueRec makes CDbl throw, which is caught, so
                ' the result is also False.
                Select Case W.Comparison
                    Case "-1"
                        If MyVal < CDbl(W.ValueRec) Then res = True
                    Case "0"
                        If MyVal = CDbl(W.ValueRec) Then res = True
                    Case "1"
                        If MyVal > CDbl(W.ValueRec) Then res = True
                End Select
            Catch ex As Exception

            End Try
            Return res
        End Function
        Public Function CompareToValue(ByRef W As Warning, ByRef MyVal As Double, ByRef FS As FS_option) As Boolean
            Dim res As Boolean = False
            Try
                Dim c As Double
                ' An available FS value takes precedence over the warning's ValueRec.
                If FS.IsAvailable Then
                    c = FS.FSval
                Else
                    ' A non-numeric ValueRec skips the comparison and returns False without
                    ' raising an exception.
                    If IsNumeric(W.ValueRec) Then c = CDbl(W.ValueRec) Else GoTo OutOfFun
                End If
                Select Case W.Comparison
                    Case "-1"
                        If MyVal < c Then res = True
                    Case "0"
                        If MyVal = c Then res = True
                    Case "1"
                        If MyVal > c Then res = True
                End Select
            Catch ex As Exception

            End Try
OutOfFun:
            Return res
        End Function
        Public Sub AddFromStandardWarning(ByRef W As List(Of Warning), ByRef STW As Warning, ByRef DS_Index As Integer, ByRef nWall As Integer, ByRef nST As Integer, ByRef Index As Integer, ByRef AdditionalDescription As String, ByRef CurrentVal As String, ByRef AdditionalTitle As String)
            Dim n As Integer = -1
            ' n ends up equal to the count before the add, which is the position of the new entry.
            ' With 3 existing warnings, n is 3.
            If W IsNot Nothing Then n = W.Count - 1
            n = n + 1
            W.Add(New Warning)
            W(n).Description = STW.Description.ToString
            W(n).AnalysisType = STW.AnalysisType
            W(n).ActionLauches = STW.ActionLauches
            W(n).ActionDirection = STW.ActionDirection
            W(n).BaseID = STW.BaseID
            W(n).Comparison = STW.Comparison
            W(n).Critical = STW.Critical
            ' The template text gets the caller's suffix appended; Subject gets AdditionalTitle
            ' the same way.
            W(n).Description = STW.Description + AdditionalDescription
            W(n).MyU = STW.MyU
            W(n).Name = STW.Name
            W(n).Recommend = STW.Recommend
            W(n).UnitType = STW.UnitType
            W(n).Subject = STW.Subject + AdditionalTitle
            W(n).SubjectType = STW.SubjectType
            W(n).Type = STW.Type
            ' The location fields come from the caller, not the template, so one template can
            ' produce a warning per wall and stage.
            W(n).DSindex = DS_Index
            W(n).WLindex = nWall
            W(n).StageNo = nST
            W(n).Index = Index
            W(n).ValueRec = STW.ValueRec
            ' Value holds the current reading as text, while ValueRec keeps the threshold for
            ' later comparisons.
            W(n).Value = CurrentVal
            W(n).Vital = STW.Vital
        End Sub
        Public Sub AddFromStandardWarning(ByRef W As List(Of Warning), ByRef STW As Warning, ByRef DS_Index As Integer, ByRef nWall As Integer, ByRef nST As Integer, ByRef Index As Integer, ByRef AdditionalDescription As String, ByRef CurrentVal As String, ByRef AdditionalTitle As String, ByRef FS As FS_option)
            Dim n As Integer = -1

            W.Add(New Warning)

            n = W.Count - 1
            W(n).Description = STW.Description.ToString
            W(n).AnalysisType = STW.AnalysisType
            W(n).ActionLauches = STW.ActionLauches
            W(n).ActionDirection = STW.ActionDirection
            W(n).BaseID = STW.BaseID
            W(n).Comparison = STW.Comparison
            W(n).Critical = STW.Critical
            W(n).Description = STW.Description + AdditionalDescription
            W(n).MyU = STW.MyU
            W(n).Name = STW.Name
            W(n).Recommend = STW.Recommend
            W(n).UnitType = STW.UnitType
            W(n).Subject = STW.Subject + AdditionalTitle
            W(n).SubjectType = STW.SubjectType
            W(n).Type = STW.Type
            W(n).DSindex = DS_Index
            W(n).WLindex = nWall
            W(n).StageNo = nST
            W(n).Index = Index
            W(n).ValueRec = STW.ValueRec
            ' Storing FSval as the threshold keeps the entry consistent with the FS overload of
            ' CompareToValue.
            If FS.IsAvailable Then W(n).ValueRec = CStr(FS.FSval)
            W(n).Value = CurrentVal
            W(n).Vital = STW.Vital
        End Sub
#End Region
    End Class
End Module
End Namespace
