' Runs the slope stability analysis for one entry of the shared MyGlobalSlideSets list and waits
' until every entry has been analysed. AnalyzeCurrentSlidingSet passes the entry's stored data to
' its MySur surface and then sets the entry's Calculated flag. CheckForThreadCalcsToFinish polls
' those flags and refreshes the first entry's form between checks. It only returns once every set
' in the list is flagged.
#Region "Imports"

Imports System.Collections.Concurrent
Imports System.Windows.Forms

#End Region

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class SlidingSurface

        Public Sub AnalyzeCurrentSlidingSet(ByRef Indx As Integer, HasSteepSurface As Boolean)

            Dim W As Integer = Indx
            ' A negative index returns at once, so no set is analysed or flagged.
            If W < 0 Then Exit Sub


            ' HasSteepSurface picks the follow-surface routine. Both branches pass the same fields
            ' of the set, with Nothing in two slots and False.
            If HasSteepSurface Then

                MyGlobalSlideSets(W).MySur.AnalyzeSlopeStabilityAutoSpecificFollowSurface(MyGlobalSlideSets(W).MyN, MyGlobalSlideSets(W).DS, MyGlobalSlideSets(W).tempUserCode, MyGlobalSlideSets(W).DR_Side, MyGlobalSlideSets(W).MyB, MyGlobalSlideSets(W).MySoils, MyGlobalSlideSets(W).SL, MyGlobalSlideSets(W).Windex, MyGlobalSlideSets(W).SLP, MyGlobalSlideSets(W).SF, Nothing, MyGlobalSlideSets(W).UserSoilCase1, MyGlobalSlideSets(W).DS.UseCustomLineMode, MyGlobalSlideSets(W).Xground, MyGlobalSlideSets(W).Zground, MyGlobalSlideSets(W).UseSlopeCodeB, MyGlobalSlideSets(W).y3Dmin, MyGlobalSlideSets(W).y3Dmax, MyGlobalSlideSets(W).MyFRM, Nothing, False, Project3D, MyGlobalSlideSets(W).CustomSL1, MyGlobalSlideSets(W).CustomSL2, MyGlobalSlideSets(W).Indx)

            Else
                MyGlobalSlideSets(W).MySur.AnalyzeSlopeStabilityAutoSpecific(MyGlobalSlideSets(W).MyN, MyGlobalSlideSets(W).DS, MyGlobalSlideSets(W).tempUserCode, MyGlobalSlideSets(W).DR_Side, MyGlobalSlideSets(W).MyB, MyGlobalSlideSets(W).MySoils, MyGlobalSlideSets(W).SL, MyGlobalSlideSets(W).Windex, MyGlobalSlideSets(W).SLP, MyGlobalSlideSets(W).SF, Nothing, MyGlobalSlideSets(W).UserSoilCase1, MyGlobalSlideSets(W).DS.UseCustomLineMode, MyGlobalSlideSets(W).Xground, MyGlobalSlideSets(W).Zground, MyGlobalSlideSets(W).UseSlopeCodeB, MyGlobalSlideSets(W).y3Dmin, MyGlobalSlideSets(W).y3Dmax, MyGlobalSlideSets(W).MyFRM, Nothing, False, Project3D, MyGlobalSlideSets(W).CustomSL1, MyGlobalSlideSets(W).CustomSL2, MyGlobalSlideSets(W).Indx)

            End If

            ' The flag is set only after the analysis call returns, which is what
            ' CheckForThreadCalcsToFinish waits for.
            MyGlobalSlideSets(W).Calculated = True

        End Sub

        Public Sub CheckForThreadCalcsToFinish()
            Dim j As Integer = MyGlobalSlideSets.Count
            ' An empty list returns without any waiting.
            If j <= 0 Then Exit Sub ' no thread

            Dim NotDone As Boolean = False
            While Not NotDone
                Call wait(0.25)
                ' NotDone is assumed True and cleared by the first set found with Calculated
                ' False, so the loop ends only when all are calculated.
                NotDone = True
                For Each AS1 As AutoSlopeSlidingSurfaceSet In MyGlobalSlideSets
                    If AS1.Calculated = False Then
                        NotDone = False
                        Exit For

                    End If
                Next

                ' Each pass redraws only the first set's form, and only if it has one.
                If Not MyGlobalSlideSets(0).MyFRM Is Nothing Then MyGlobalSlideSets(0).MyFRM.UpdateDrawing()

            End While

        End Sub

    End Class


End Module
End Namespace
