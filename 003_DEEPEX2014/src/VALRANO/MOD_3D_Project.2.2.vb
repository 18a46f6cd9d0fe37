' Copies a level of wales, and the struts that span between them, from one elevation to another in
' a 3D excavation model. Elevations are matched after rounding to three decimals. Wales and struts
' are addressed by their positions in the shared W3 and S3 lists, so the order of edits matters:
' wales are appended before struts are matched to them, and struts are removed from the highest
' position down. AddSupportLevel creates a new level by copying wales first and struts second.
' ReplicateWalerSupportLevel rebuilds the struts on a level whose wales already exist, replacing
' the struts already there.
Imports DEEPEX2014.MOD_WaleSegmentWizard
Imports DEEPEX2014.MOD_Wales3D
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra
Imports DEEPEX2014.MOD_Struts3D
Imports GeometryLibNet
Imports DEEPEX2014.MOD_XSectionSketch
Imports System.Math
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.MOD_SequenceAssignment
Imports netDxf.Units
Imports DEEPEX2014.MOD_CA
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_ExtrudedStructure
Imports DEEPEX2014.MOD_BRACINGLINE

Namespace DEEPEX2014
Partial Module MOD_3D_Project


    Partial Public Class Project3D_Utilities

        Public Class SupportLevel

            ''' <summary>
            ''' Returns positions in WL, in ascending order, of wales whose Z equals MyEL to three
            ''' decimals; for example Z 10.0004 matches 10.0 but 10.0006 does not. Empty when
            ''' nothing matches.
            ''' </summary>
            Public Shared Function ListOfWalesAtElevation(ByRef WL As List(Of WaleSegment), ByRef MyEL As Double) As List(Of Integer)
                Dim Output As New List(Of Integer)

                For i As Integer = 0 To WL.Count - 1
                    If Math.Round(WL(i).Z, 3) = Math.Round(MyEL, 3) Then
                        Output.Add(i)
                    End If
                Next

                Return Output
            End Function

            ''' <summary>
            ''' A strut with both ends on listed wales is added once for each end, so duplicates are
            ''' removed before returning. The result holds positions in S.
            ''' </summary>
            Public Shared Function ListOfStrutsAttachedToWaleList(ByRef WL As List(Of Integer), ByRef S As List(Of Strut3DD)) As List(Of Integer)
                Dim output As New List(Of Integer)

                For i As Integer = 0 To S.Count - 1
                    If S(i).UseWaleN1 Then
                        If WL.Contains(S(i).WL1_Index) Then output.Add(i)
                    End If
                    If S(i).UseWaleN2 Then
                        If WL.Contains(S(i).WL2_Index) Then output.Add(i)
                    End If
                Next

                Mod_Math.ListRemoveDuplicates(output)

                Return output
            End Function
            Public Shared Sub ReplicateWalerSupportLevel(ByRef W3 As List(Of WaleSegment), ByRef S3 As List(Of Strut3DD), ByRef MyEL As Double, ByRef TargetEL As Double, ByRef P3 As Project3D_Deep)
                'Check to see if there are wales at this support level and what support strutes are attached to it
                Dim WaleListAndNumberOfStrutsAttached As New List(Of Integer)
                Dim MyWales As New List(Of Integer)
                MyWales = ListOfWalesAtElevation(W3, MyEL)
                WaleListAndNumberOfStrutsAttached = ListOfStrutsAttachedToWaleList(MyWales, S3)

                Dim baseDES As String = "S"
                'Erase all the struts on the target elevation
                Dim MyWalesNewEL As New List(Of Integer)
                Dim StrutsOnTargetEL As New List(Of Integer)

                MyWalesNewEL = ListOfWalesAtElevation(W3, TargetEL)
                StrutsOnTargetEL = ListOfStrutsAttachedToWaleList(MyWalesNewEL, S3)

                ' Target struts are erased before the source struts are copied. The source strut
                ' list is then rebuilt, because RemoveAt shifts the position of every strut after
                ' a removed one.
                EraseAllStrutsOnList(S3, StrutsOnTargetEL)

                WaleListAndNumberOfStrutsAttached.Clear()
                WaleListAndNumberOfStrutsAttached = ListOfStrutsAttachedToWaleList(MyWales, S3)


                'Copy the struts from the original elevation to the new elevation provided wales exist
                If MyWalesNewEL.Count > 0 Then
                    ' The prefix for new strut names is the first character of the first wale name
                    ' at the target elevation, or "S" when the target has no wales. With no wales
                    ' there, no strut finds matching wales and none is added.
                    baseDES = W3(MyWalesNewEL(0)).Name.Substring(0, 1)
                End If
                ReplicateStrutsOnTargetElevation(W3, WaleListAndNumberOfStrutsAttached, S3, TargetEL, baseDES, P3)

            End Sub

            Public Shared Sub ReplicateWalerSupportLevelToAlllevels(ByRef W3 As List(Of WaleSegment), ByRef S3 As List(Of Strut3DD), ByRef MyEL As Double, ByRef TargetEL() As Double, ByRef P3 As Project3D_Deep)
                ' GetUpperBound(0) is -1 for an empty array, so nothing is done.
                If TargetEL.GetUpperBound(0) < 0 Then Exit Sub

                For i As Integer = 0 To TargetEL.GetUpperBound(0)
                    ' A target equal to the source at three decimals is skipped. Replicating onto
                    ' the source itself would erase its struts and then find none left to copy.
                    If Math.Round(MyEL, 3) <> Math.Round(TargetEL(i), 3) Then
                        ReplicateWalerSupportLevel(W3, S3, MyEL, TargetEL(i), P3)
                    End If
                Next
            End Sub

            Public Shared Sub ReplicateWalerSupportLevelToAlllevels(ByRef W3 As List(Of WaleSegment), ByRef S3 As List(Of Strut3DD), ByRef MyEL As Double, ByRef TargetEL As List(Of Double), ByRef P3 As Project3D_Deep)

                ' List form of the overload above, with the same skip of the source elevation.
                If TargetEL.Count = 0 Then Exit Sub

                For i As Integer = 0 To TargetEL.Count - 1
                    If Math.Round(MyEL, 3) <> Math.Round(TargetEL(i), 3) Then
                        ReplicateWalerSupportLevel(W3, S3, MyEL, TargetEL(i), P3)
                    End If
                Next

            End Sub

            Public Shared Sub EraseAllStrutsOnList(ByRef S As List(Of Strut3DD), ByRef L As List(Of Integer))
                ' Sorts the caller's list in place, then removes from the highest position down so
                ' that the lower positions still to be removed do not shift; removing {2, 5} takes
                ' 5 first, then 2.
                L.Sort()
                If L.Count > 0 Then
                    For i As Integer = L.Count - 1 To 0 Step -1
                        S.RemoveAt(L(i))
                    Next
                End If
            End Sub

            ''' <summary>
            ''' Returns the position of the first wale at TargetEL whose plan nodes match W, or -1.
            ''' The W.Z &lt;&gt; TargetEL test is exact, not rounded, and rejects every candidate
            ''' when W itself lies exactly at TargetEL.
            ''' </summary>
            Public Shared Function MatchingWaleSegmentAtElevation(ByRef W As WaleSegment, ByRef W3 As List(Of WaleSegment), ByRef TargetEL As Double) As Integer
                Dim Output As Integer = -1

                'if there are no wales then exit with output -1
                If W3.Count = 0 Then Return Output
                For i As Integer = 0 To W3.Count - 1
                    If Math.Round(W3(i).Z, 3) = Math.Round(TargetEL, 3) Then

                        If W.WalesMatchPlanNodes(W3(i)) And W.Z <> TargetEL Then
                            Return i
                        End If

                    End If
                Next

                Return Output
            End Function

            ''' <summary>
            ''' Only struts with wales at both ends are copied, and only when both wales have a plan
            ''' match at TargetEL. New struts are appended, so the positions in LSP stay valid
            ''' throughout the loop.
            ''' </summary>
            Public Shared Sub ReplicateStrutsOnTargetElevation(ByRef W3 As List(Of WaleSegment), ByRef LSP As List(Of Integer), ByRef S3 As List(Of Strut3DD), ByRef TargetEL As Double, ByRef baseDES As String, ByRef P3 As Project3D_Deep)

                If LSP.Count = 0 Then Exit Sub

                For i As Integer = 0 To LSP.Count - 1
                    If S3(LSP(i)).UseWaleN1 And S3(LSP(i)).UseWaleN2 Then
                        Dim WS1_Index As Integer = MatchingWaleSegmentAtElevation(W3(S3(LSP(i)).WL1_Index), W3, TargetEL)
                        Dim WS2_Index As Integer = MatchingWaleSegmentAtElevation(W3(S3(LSP(i)).WL2_Index), W3, TargetEL)
                        If WS1_Index >= 0 And WS2_Index >= 0 Then

                            Dim NewStrutSegment As New Strut3DD(True, P3)
                            S3(LSP(i)).CopyTo(NewStrutSegment, False)
                            NewStrutSegment.WL1_Index = WS1_Index
                            NewStrutSegment.WL2_Index = WS2_Index
                            NewStrutSegment.WL1_TAG = W3(WS1_Index).Tag
                            NewStrutSegment.WL2_TAG = W3(WS2_Index).Tag

                            ' & binds looser than +, so this is baseDES & (i + 1): with baseDES
                            ' "W" and i = 0 the name is "W1". The number counts places in LSP, not
                            ' in S3.
                            NewStrutSegment.Name = baseDES & i + 1

                            ' The new strut takes its activity flags from the wale matched for its
                            ' first end.
                            Mod_Math.Array_Copy(W3(WS1_Index).IsActive, NewStrutSegment.IsActive, -1)

                            S3.Add(NewStrutSegment)

                        End If


                    End If
                Next


            End Sub

            ''' <summary>
            ''' Asks for the target elevation; an empty reply cancels. The source elevation is the
            ''' selected level, or the value from Return_3D_LowestLevel when no level is selected (a
            ''' negative index).
            ''' </summary>
            Public Shared Sub AddSupportLevel(ByRef P3 As Project3D_Deep)

                If P3.D3_Levels Is Nothing Then Exit Sub

                Dim strMessage As String
                Dim Form = New FRM_GenericInput("Specify elevation", "Enter new support elevation", strMessage)
                Form.ShowDialog()
                If Form.getValue = "" Then
                    Exit Sub
                Else

                    Dim TargetEL As Double = CDbl(Form.getValue)
                    Dim MyEL As Double
                    If P3.D3_CurrentLevel >= 0 Then
                        MyEL = P3.D3_Levels(P3.D3_CurrentLevel)
                    Else
                        MyEL = Project3D_Deep.Return_3D_LowestLevel(P3.StageNumber, P3.WaleSegments, P3.D3_CurrentLevel, P3)
                    End If
                    AddSupportLevel(P3.WaleSegments, P3.Struts3D, MyEL, TargetEL, P3)
                End If


            End Sub

            Public Shared Sub AddSupportLevel(ByRef W3 As List(Of WaleSegment), ByRef S3 As List(Of Strut3DD), ByRef MyEL As Double, ByRef TargetEL As Double, ByRef P3 As Project3D_Deep)
                'Check to see if there are wales at this support level and what support strutes are attached to it
                Dim WaleListAndNumberOfStrutsAttached As New List(Of Integer)
                Dim MyWales As New List(Of Integer)
                MyWales = ListOfWalesAtElevation(W3, MyEL)
                ' Struts are found before any wale is added. Appended wales do not shift existing
                ' positions, so these strut positions and the wale links they hold stay valid.
                WaleListAndNumberOfStrutsAttached = ListOfStrutsAttachedToWaleList(MyWales, S3)

                ' Nothing is copied when the source elevation has no wales.
                If MyWales.Count = 0 Then Exit Sub

                ' Copies occupy positions baseWalels + 1 + k, where k is the source wale's place
                ' in MyWales. With 10 wales and MyWales = {3, 4}, the copies land at 10 and 11,
                ' and a link from wale 3 to wale 4 (k = 1) becomes 9 + 1 + 1 = 11.
                Dim baseWalels As Integer = W3.Count - 1
                'Copy the wales to the new elevation
                For i As Integer = 0 To MyWales.Count - 1
                    Dim NewSegment As New WaleSegment(True, P3)
                    W3(MyWales(i)).CopyTo(NewSegment, False, P3)
                    NewSegment.Z = TargetEL
                    ' TargetEL 12.5 and i 0 give "WL12.5_0".
                    NewSegment.Name = "WL" & TargetEL & "_" & i
                    ' Connected-wale links point to the copy of the linked wale at the new
                    ' elevation. Negative links and links to wales off this level are not found in
                    ' MyWales and are left untouched here.
                    Dim iLinked As Integer = MyWales.IndexOf(W3(MyWales(i)).StartWalerIndex)
                    If iLinked >= 0 Then NewSegment.StartWalerIndex = baseWalels + 1 + iLinked
                    iLinked = MyWales.IndexOf(W3(MyWales(i)).EndWalerIndex)
                    If iLinked >= 0 Then NewSegment.EndWalerIndex = baseWalels + 1 + iLinked


                    W3.Add(NewSegment)
                Next

                'Update any wales created by this process
                For i As Integer = baseWalels + 1 To W3.Count - 1
                    ' Tags are set only after every copy has been appended, so links to later
                    ' copies resolve to existing wales.
                    P3.SetWaleSegmentConnectedTagsFromIndexes(W3(i))
                Next


                Dim baseDES As String = "S"
                'Copy the struts from the original elevation to the new elevation provided wales exist
                Dim MyWalesNewEL As New List(Of Integer)

                ' The first wale at TargetEL supplies the strut name prefix. A wale that already
                ' stood at that elevation has a lower position than the new copies and so takes
                ' precedence.
                MyWalesNewEL = ListOfWalesAtElevation(W3, TargetEL)
                If MyWalesNewEL.Count > 0 Then
                    baseDES = W3(MyWalesNewEL(0)).Name.Substring(0, 1)
                End If
                ReplicateStrutsOnTargetElevation(W3, WaleListAndNumberOfStrutsAttached, S3, TargetEL, baseDES, P3)

            End Sub


        End Class

        Partial Public Class BracingLineUtilities


        End Class


    End Class


End Module
End Namespace
