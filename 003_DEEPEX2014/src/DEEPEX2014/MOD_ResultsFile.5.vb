' Appends the results for every support to the text accumulator e, with fields separated by D.
' WriteSupportResults writes a count line, then builds a label for each support from its type and
' index and passes it to WriteSupportResultsTable. That method writes a column header row, a units
' row, one data row per stage, then a one-row envelope table and the base slab results.
' OptionWriteStartEnd decides whether counts are written bare or with START/END markers, and MyVER
' adds some columns only from set version values upward.
Option Strict Off
Option Explicit On
Imports System
Namespace DEEPEX2014
Partial Module MOD_ResultsFile
    Partial Public Class ResultsFile

        ''' <summary>
        ''' Works only by appending to e, which the caller owns and keeps building. A list that is
        ''' Nothing sends the method to the "do not exist" branch.
        ''' </summary>
        Public Sub WriteSupportResults(ByRef MySP As List(Of Support), ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef MyI As ProjectInformation)
            Dim w As Integer
            Dim N As Integer 'holds stage number 
            Dim sName As String

            If OptionWriteStartEnd = True Then e = e & "START: SUPPORT_RESULTS" & vbNewLine
            Try
                ' If MySP is Nothing, reading Count throws and the Catch sets w to -1. For
                ' example, 3 supports give w = 2 and the header "(3)".
                w = MySP.Count - 1
                e = e & "* RESULTS FOR SUPPORTS (" & w + 1 & ")" & vbNewLine
            Catch ex As Exception
                w = -1
                e = e & "* Supports do not exist, or results not available." & vbNewLine
            End Try

            ' The count line holds the last index w, not the number of supports. Three supports
            ' write 2, and an empty or missing list writes -1, which a reader can take as "no
            ' entries".
            If OptionWriteStartEnd = False Then
                e = e & w & vbNewLine
            Else
                e = e & "SUPPORTS: " & w & vbNewLine
            End If
            If w >= 0 Then

                For i = 0 To w
                    sName = ""
                    If OptionWriteStartEnd = True Then
                        e = e & "START: SUPPORT" & vbNewLine
                        e = e & "INDEX: " & i & vbNewLine
                    End If


                    ' A type not listed here leaves sName empty, so the label becomes just "
                    ' Number i".
                    Select Case MySP(i).Type
                        Case eSupport.GroundAnchor
                            sName = "Ground anchor (tieback)"
                        Case eSupport.Strut
                            sName = "Strut"
                        Case eSupport.Raker
                            sName = "Raker"
                        Case eSupport.Slab
                            sName = "Slab"
                        Case eSupport.Fixed
                            sName = "Fixed"
                        Case eSupport.Spring
                            sName = "Spring"
                        Case eSupport.WaleSupport
                            sName = "WaleSupport"
                    End Select
                    ' For example, the first strut gets the label "Strut Number 0".
                    sName = sName & " Number " & i


                    WriteSupportResultsTable(MySP(i), e, MyVER, D, sName, MyI)

                    If OptionWriteStartEnd = True Then
                        e = e & "END: SUPPORT" & vbNewLine
                    End If
                Next i
            End If
            If OptionWriteStartEnd = True Then e = e & "END: SUPPORT_RESULTS" & vbNewLine
        End Sub

        ''' <summary>
        ''' Writes one support's tables. Any exception inside the Try goes to the Catch, which
        ''' appends a -1 stage count and a note after whatever text was already added to e.
        ''' </summary>
        Public Sub WriteSupportResultsTable(ByRef MySP As Support, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef Name As String, ByRef MyI As ProjectInformation)

            Dim N As Integer
            Dim i As Integer
            Dim UnitF As String = MyI.UnitF
            Dim UnitM As String = MyI.UnitM
            Dim UnitD As String = MyI.UnitD
            Dim UnitS As String = MyI.UnitS
            Dim UnitFL As String = MyI.UnitF & "/" & MyI.UnitL
            Dim UnitL As String = MyI.UnitL
            e = e & "* Support " & Name & ", at EL= " & MySP.Z & "x= " & MySP.X & ", table of results" & vbNewLine
            Try
                ' The Fx array sets the stage range 0..N. Every other per-stage array read below
                ' is indexed over that same range.
                N = MySP.Fx.GetUpperBound(0)
                ' An empty Fx array has upper bound -1. That case is sent to the Catch so it is
                ' reported in the same way as a missing array.
                If N < 0 Then Throw New Exception
                If OptionWriteStartEnd = False Then
                    ' As with the supports count, this is the highest stage index. An array of 5
                    ' stages writes 4.
                    e = e & N & vbNewLine
                Else
                    e = e & "STAGES: " & N & vbNewLine
                    e = e & WriteTableHeader("SUPPORT_TABLE", 1, N)
                End If
                ' Column names, in the order the data row below must follow. Each versioned column
                ' must use the same MyVER test here, in the units row and in the data row, or the
                ' columns shift out of line.
                e = e & "iStage" & D


                e = e & "MxALL" & D
                e = e & "MxULT" & D
                e = e & "MyALL" & D
                e = e & "MyULT" & D
                e = e & "IsFixedatWall" & D
                e = e & "IsFixedatEnd" & D
                e = e & "IsActive" & D
                e = e & "Fx" & D
                ' The version thresholds differ per column. For example, MyVER = 9.049 includes
                ' GEOcalc but not STRcalc, and Rnormal appears only from 10.011.
                If MyVER >= 10.011 Then e = e & "Rnormal" & D
                e = e & "FxST" & D
                e = e & "FxEND" & D
                e = e & "Moment" & D
                e = e & "Flat" & D
                e = e & "FS_ULT" & D
                e = e & "FS_GEO" & D
                If MyVER >= 9.048 Then e = e & "GEOcalc" & D
                If MyVER >= 9.05 Then e = e & "STRcalc" & D
                e = e & "Pall" & D
                e = e & "Pult" & D
                e = e & "PallSTR" & D
                e = e & "PallGEO" & D
                e = e & "PultSTR" & D
                e = e & "PultGEO" & D
                e = e & "ResultsExist" & D
                e = e & "RAT" & D
                e = e & "RATGEO" & D
                e = e & "RATSTR" & D

                e = e & "wL" & D
                e = e & "ML" & D
                e = e & "MR" & D
                e = e & "MCFactored" & D
                e = e & "MLfactored" & D
                e = e & "MRfactored" & D
                e = e & "MxULTtop" & D

                e = e & "VL" & D
                e = e & "VR" & D
                e = e & "VLfactored" & D
                e = e & "VRfactored" & D
                e = e & "VultL" & D
                e = e & "VultR" & vbNewLine


                ' Units row, matched to the header by position. "T/F" marks Boolean fields and
                ' "0-1" marks ratio fields.
                e = e & "-" & D
                e = e & UnitM & D '1
                e = e & UnitM & D '2
                e = e & UnitM & D '3
                e = e & UnitM & D '4
                e = e & "T/F" & D '5
                e = e & "T/F" & D '5
                e = e & "T/F" & D '5
                e = e & UnitF & D '6
                If MyVER >= 10.011 Then e = e & UnitF & D '15
                e = e & UnitM & D
                e = e & UnitF & D '8
                e = e & "-" & D '11 -> load factor ultimate
                e = e & "-" & D '12 -> factor of safety geotechnical
                If MyVER >= 9.048 Then e = e & "String" & D ' GEO calc note
                If MyVER >= 9.05 Then e = e & "String" & D ' STR calc note

                e = e & UnitF & D '15
                e = e & UnitF & D '16
                e = e & UnitF & D '17
                e = e & UnitF & D '18
                e = e & UnitF & D '19
                e = e & UnitF & D '20
                e = e & "T/F" & D '21
                e = e & "0-1" & D '22
                e = e & "0-1" & D '23
                e = e & "0-1" & D '24

                e = e & "wL" & vbNewLine '25


                ' One row per stage. Booleans and numbers are turned into text by string
                ' concatenation under Option Strict Off.
                For i = 0 To N
                    e = e & i & D
                    e = e & MySP.MxALL(i) & D
                    e = e & MySP.MxULT(i) & D
                    e = e & MySP.MyALL(i) & D
                    e = e & MySP.MyULT(i) & D
                    e = e & MySP.IsFixedatWall(i) & D
                    e = e & MySP.IsFixedatEnd(i) & D
                    e = e & MySP.IsActive(i) & D
                    e = e & MySP.Fx(i) & D
                    If MyVER >= 10.011 Then e = e & MySP.Rnormal(i) & D
                    ' If FxST or FxEND cannot be read for this stage, Fx is written twice. This
                    ' keeps the row's column count the same as the header.
                    Try
                        e = e & MySP.FxST(i) & D
                        e = e & MySP.FxEND(i) & D
                    Catch ex As Exception
                        e = e & MySP.Fx(i) & D
                        e = e & MySP.Fx(i) & D
                    End Try
                    e = e & MySP.M(i) & D
                    e = e & MySP.Flat(i) & D
                    e = e & MySP.FS_ULT(i) & D
                    e = e & MySP.FS_GEO(i) & D
                    ' An empty calculation note is replaced with a single space, and the
                    ' replacement is stored back in the support's own array. This happens even
                    ' when MyVER leaves the column out.
                    If MySP.CapGEOcalc(i) = "" Then MySP.CapGEOcalc(i) = " "
                    If MyVER >= 9.048 Then e = e & MySP.CapGEOcalc(i) & D
                    If MySP.CapSTRcalc(i) = "" Then MySP.CapSTRcalc(i) = " "
                    If MyVER >= 9.05 Then e = e & MySP.CapSTRcalc(i) & D
                    e = e & MySP.Pall(i) & D
                    e = e & MySP.Pult(i) & D
                    e = e & MySP.PallSTR(i) & D
                    e = e & MySP.PallGEO(i) & D
                    e = e & MySP.PultSTR(i) & D
                    e = e & MySP.PultGEO(i) & D
                    e = e & MySP.ResultsExist(i) & D
                    ' The three StressCheck values fill the RAT, RATGEO and RATSTR columns.
                    e = e & MySP.StressCheck(i) & D
                    e = e & MySP.StressCheckGEO(i) & D
                    e = e & MySP.StressCheckSTR(i) & D


                    e = e & MySP.wL(i) & D
                    e = e & MySP.ML(i) & D
                    e = e & MySP.MR(i) & D
                    e = e & MySP.MCFactored(i) & D
                    e = e & MySP.MLfactored(i) & D
                    e = e & MySP.MRfactored(i) & D
                    e = e & MySP.MxULTtop(i) & D

                    e = e & MySP.VL(i) & D
                    e = e & MySP.VR(i) & D
                    e = e & MySP.VLfactored(i) & D
                    e = e & MySP.VRfactored(i) & D
                    e = e & MySP.VultL(i) & D
                    e = e & MySP.VultR(i) & vbNewLine
                Next i
                If OptionWriteStartEnd = True Then e = e & "END: TABLE" & vbNewLine

                ' The envelope table has a single values row. It holds per-support maxima and
                ' minima, plus the Global variants, rather than one row per stage.
                If OptionWriteStartEnd = True Then e = e & WriteTableHeader("ENVELOPE_RESULTS", 1, 0)

                e = e & "RATMax" & D
                e = e & "RATMaxGEO" & D
                e = e & "RATMaxSTR" & D
                e = e & "RATMaxGlobal" & D
                e = e & "RATMaxGEOGlobal" & D
                e = e & "RATMaxSTRGlobal" & D

                e = e & "Rmax" & D
                e = e & "Rmin" & D
                e = e & "RmaxGlobal" & D
                e = e & "RminGlobal" & vbNewLine

                ' Values are in the same order as the ten envelope column names above.
                e = e & MySP.StressCheckMax & D
                e = e & MySP.StressCheckMaxGEO & D
                e = e & MySP.StressCheckMaxSTR & D
                e = e & MySP.StressCheckMaxGlobal & D
                e = e & MySP.StressCheckMaxGEOGlobal & D
                e = e & MySP.StressCheckMaxSTRGlobal & D

                e = e & MySP.Rmax & D
                e = e & MySP.Rmin & D
                e = e & MySP.RmaxGlobal & D
                e = e & MySP.RminGlobal & vbNewLine

                If OptionWriteStartEnd = True Then e = e & "END: TABLE" & vbNewLine
                'results for base slab if exist, at bottom of supports table
                e = e & MySP.BaseSlabResults.ToString & vbNewLine

            Catch
                ' The stage count line is written as -1, either bare or as "STAGES: -1", depending
                ' on the option. This matches the form a reader expects when no stages exist.
                N = -1
                If OptionWriteStartEnd = False Then
                    e = e & N & vbNewLine
                Else
                    e = e & "STAGES: " & N & vbNewLine
                End If
                e = e & "* results for this wall do not exist." & vbNewLine
            End Try

        End Sub

    End Class

End Module
End Namespace
