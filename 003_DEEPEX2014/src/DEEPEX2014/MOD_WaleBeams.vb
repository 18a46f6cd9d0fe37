' Appends one walebeam's per-stage results to a running text string as a delimited table, and
' holds a module-wide list of wale supports. The output has a header line with the beam name, the
' last stage index and the section type. It then has a column-name row, a units row and one row
' per stage, with columns chosen by section type, followed by four lines of maxima. If any step
' throws, -1 and a no-results line are appended instead, after whatever text was already added.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic

Namespace DEEPEX2014
Partial Public Module MOD_WaleBeams


    ''' <summary>
    ''' Module-level list created when the module is first used and shared by every caller in the
    ''' program.
    ''' </summary>
    Public WaleSupports As New List(Of WaleSupport)


    ''' <summary>
    ''' e is the accumulating output and is extended, never reset; D is the field delimiter placed
    ''' between values on a line.
    ''' </summary>
    Public Sub WriteWalebeamResultsTable(
                            ByRef MyW As WaleBeam,
                            ByRef Ds As DesignSection,
                            ByRef e As String,
                            ByRef MyVER As Double,
                            ByRef D As String,
                            ByRef Name As String, ByRef wls As WaleSection)

        Dim i As Integer
        Dim j As Integer
        Dim UnitF As String = Ds.ProjectInfo.UnitF
        Dim UnitM As String = Ds.ProjectInfo.UnitM
        Dim UnitD As String = Ds.ProjectInfo.UnitD
        Dim UnitS As String = Ds.ProjectInfo.UnitS
        Dim UnitL As String = Ds.ProjectInfo.UnitF & "/" & Ds.ProjectInfo.UnitL
        Dim UnitML As String = Ds.ProjectInfo.UnitL

        ' The name line is written before the Try, so it stays in e even when the results turn out
        ' to be missing.
        e = e & "* Walebeam " & MyW.Name & vbNewLine
        Try
            ' IsActive fixes how many stages are written; an empty array gives -1, which is forced
            ' into the Catch path. A Nothing array throws there as well.
            i = MyW.IsActive.GetUpperBound(0)
            If (i < 0) Then
                Throw New Exception
            End If
            ' Writes the upper bound, not the count: five stages write 4, and rows 0 to 4 follow.
            e = e & i & vbNewLine
            e = e & wls.Type & vbNewLine

            ' Only Box and Channel write a table; any other type goes straight to the maxima
            ' lines.
            Select Case wls.Type
                Case WaleSection.WaleType.Box
                    e = e & "Stage" & D
                    e = e & "Paxial" & D
                    e = e & "MspanXX" & D
                    e = e & "MsupXX" & D
                    e = e & "MspanYY" & D
                    e = e & "MsupYY" & D
                    e = e & "Vxx" & D
                    e = e & "Vyy" & D
                    e = e & "Pcap" & D
                    e = e & "Mxcap" & D
                    e = e & "Mycap" & D
                    e = e & "Stresscheck" & D
                    e = e & "StresscheckM" & D
                    e = e & "StresscheckV" & vbNewLine
                    ' The units row has no Stage entry, so it holds one field fewer than the
                    ' header and lines up from Paxial on: force for Paxial, moments for the four M
                    ' columns, force for the shears and Pcap, moments for the two capacities, and
                    ' "-" for the three dimensionless checks.
                    e = e & UnitF & D
                    e = e & UnitM & D
                    e = e & UnitM & D
                    e = e & UnitM & D
                    e = e & UnitM & D
                    e = e & UnitF & D
                    e = e & UnitF & D
                    e = e & UnitF & D
                    e = e & UnitM & D
                    e = e & UnitM & D
                    e = e & "-" & D
                    e = e & "-" & D
                    e = e & "-" & vbNewLine
                    ' Every result array is read at indices 0 to i, so each must hold at least i+1
                    ' values; a shorter one throws mid-row into the Catch.
                    For j = 0 To i
                        e = e & j & D
                        e = e & MyW.P(j) & D
                        e = e & MyW.Mxx(j) & D
                        e = e & MyW.MxLLsup(j) & D
                        e = e & MyW.Myy(j) & D
                        e = e & MyW.MyLLsup(j) & D
                        e = e & MyW.Vxx(j) & D
                        e = e & MyW.Vyy(j) & D
                        e = e & MyW.PULT(j) & D
                        e = e & MyW.MxULT(j) & D
                        e = e & MyW.MyULT(j) & D
                        e = e & MyW.StressCheck(j) & D
                        e = e & MyW.StressCheckM(j) & D
                        e = e & MyW.StressCheckV(j) & vbNewLine
                    Next
                Case WaleSection.WaleType.Channel
                    e = e & "Stage" & D
                    e = e & "Paxial" & D
                    e = e & "MspanXX" & D
                    e = e & "MsupXX" & D
                    e = e & "MspanYY" & D
                    e = e & "MsupYY" & D
                    e = e & "Vxx" & D
                    e = e & "Vyy" & D
                    e = e & "Pult,span" & D
                    e = e & "Pult,sup" & D
                    e = e & "MxBot,span" & D
                    e = e & "MxBot,sup" & D
                    e = e & "MxTop,span" & D
                    e = e & "MxTop,sup" & D
                    e = e & "Vcap,span" & D
                    e = e & "Vcap,sup" & D
                    e = e & "FS,span" & D
                    e = e & "FS,sup" & D
                    e = e & "Stresscheck" & D
                    e = e & "StresscheckM" & D
                    e = e & "StresscheckV" & vbNewLine
                    ' Units again start at Paxial: 20 units for the 20 columns after Stage, with
                    ' "-" for the two FS columns and the three checks.
                    e = e & UnitF & D
                    e = e & UnitM & D
                    e = e & UnitM & D
                    e = e & UnitM & D
                    e = e & UnitM & D
                    e = e & UnitF & D
                    e = e & UnitF & D
                    e = e & UnitF & D
                    e = e & UnitF & D
                    e = e & UnitM & D
                    e = e & UnitM & D
                    e = e & UnitM & D
                    e = e & UnitM & D
                    e = e & UnitF & D
                    e = e & UnitF & D
                    e = e & "-" & D
                    e = e & "-" & D
                    e = e & "-" & D
                    e = e & "-" & D
                    e = e & "-" & vbNewLine
                    For j = 0 To i
                        e = e & j & D
                        e = e & MyW.P(j) & D
                        e = e & MyW.Mxx(j) & D
                        e = e & MyW.MxLLsup(j) & D
                        e = e & MyW.Myy(j) & D
                        e = e & MyW.MyLLsup(j) & D
                        e = e & MyW.Vxx(j) & D
                        e = e & MyW.Vyy(j) & D
                        ' The span and sup columns print the same value: PULT twice, MxALL four
                        ' times, VxULT twice and MyFS twice.
                        e = e & MyW.PULT(j) & D
                        e = e & MyW.PULT(j) & D
                        e = e & MyW.MxALL(j) & D
                        e = e & MyW.MxALL(j) & D
                        e = e & MyW.MxALL(j) & D
                        e = e & MyW.MxALL(j) & D
                        e = e & MyW.VxULT(j) & D
                        e = e & MyW.VxULT(j) & D
                        e = e & MyW.MyFS(j) & D
                        e = e & MyW.MyFS(j) & D
                        e = e & MyW.StressCheck(j) & D
                        e = e & MyW.StressCheckM(j) & D
                        e = e & MyW.StressCheckV(j) & vbNewLine
                    Next
            End Select
            ' A marker line precedes four value lines: unbraced length with the three stage check
            ' maxima; iSTmaxCHK with the stage force maxima; the global force maxima; and the
            ' global check maxima.
            e = e & "Write Lunbraced etc." & vbNewLine
            e = e & MyW.LunbracedY & D
            e = e & MyW.StressCheckmax & D
            e = e & MyW.StressCheckMmax & D
            e = e & MyW.StressCheckVmax & vbNewLine
            e = e & MyW.iSTmaxCHK & D
            e = e & MyW.MxxMax & D
            e = e & MyW.MyyMax & D
            e = e & MyW.VxxMax & D
            e = e & MyW.VyyMax & D
            e = e & MyW.Pmax & vbNewLine
            e = e & MyW.MxxMaxGlobal & D
            e = e & MyW.MyyMaxGlobal & D
            e = e & MyW.VxxMaxGlobal & D
            e = e & MyW.VyyMaxGlobal & D
            e = e & MyW.PmaxGlobal & vbNewLine
            e = e & MyW.StressCheckmaxGlobal & D
            e = e & MyW.StressCheckMmaxGlobal & D
            e = e & MyW.StressCheckVmaxGlobal & vbNewLine

        Catch exc As Exception
            ' The -1 takes the place of the stage index that a reader of this text would otherwise
            ' parse. Any partial table written before the failure stays in e ahead of it.
            i = -1
            e = e & i & vbNewLine
            e = e & "* results for this wall do not exist." & vbNewLine
        End Try

    End Sub




End Module
End Namespace
