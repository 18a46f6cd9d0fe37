' Reads slope-stability results back from a delimited text file into stage objects. Each stage has
' a calculated flag, slope points, a critical point and a sliding surface, and each sliding
' surface holds slices, scalar moment and force results, a soil-nail mass line and one row per
' nail. Every reader shares the same state through ByRef arguments: e is the current line, nC is
' the cursor, D is the delimiter and nFILE is the file number. ReadFileLineAndResetN loads the
' next line, and successive GetTextToCharNew calls pull successive fields, with the last field of
' a line ending at vbCr. Each reader consumes a fixed sequence of lines, so calls must follow the
' file's exact line order. MyVER is only passed through here.
Option Explicit On

Imports Microsoft.VisualBasic.FileIO
Imports DEEPEX2014.MOD_Striper
Imports DEEPEX2014.ModMain
Imports System.Math
Imports DEEPEX2014.MOD_NewMarkSafetyFactorStage
Imports DEEPEX2014.MOD_DeepExSeismicID
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_SoilPolygon2
Imports DEEPEX2014.MOD_UnitTypes
Imports DEEPEX2014.ModTriaxial
Imports DEEPEX2014.ModUnsatHyd
Imports DEEPEX2014.MOD_AsBuilt
Imports DEEPEX2014.MOD_SeepageAnalysis

Imports DEEPEX2014.ModProGAID
Imports DEEPEX2014.ModDeepPatch
Imports DEEPEX2014.ModGeoFrame
Imports DEEPEX2014.MOD_SoilNails
Imports DEEPEX2014.MOD_SlopeStabl
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.Mod_FEM_Klada
Imports DEEPEX2014.ModCad
Imports DEEPEX2014.ModCurvesOrders
Imports DEEPEX2014.ModPolygons
Imports DEEPEX2014.ModTriangles
Imports DEEPEX2014.Mod_Barton
Imports DEEPEX2014.MOD_LiquidLimit
Imports DEEPEX2014.Mod_CAMclay
Imports DEEPEX2014.ModGeneralized
Imports DEEPEX2014.ModPLSOpNew
Imports DEEPEX2014.ModLogSpiral
Namespace DEEPEX2014
Partial Module MOD_ResultsFile


    Partial Class ResultsFile

        ''' <summary>
        ''' Reads a surface line from two file lines: a header with five counts, then one line
        ''' carrying the name, flags and every array. Each count is an upper bound because the loops
        ''' run 0 To count, so a count of 3 gives four entries. A count of zero or less reads
        ''' nothing and leaves that array as it was.
        ''' </summary>
        Sub ReadSurfaceLine(ByRef SL As SurfaceLine, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)

            Dim i As Integer, NP As Integer, NST As Integer, NBD As Integer, NPR As Integer, NGH As Integer

            Call ReadFileLineAndResetN(e, nFILE, nC)

            ' The counts arrive in the order NST, NBD, NP, NPR, NGH, but the arrays on the next
            ' line come in the order NGH, NPR, NST, NBD, NP, so both orders must be kept when
            ' either side changes.
            NST = GetTextToCharNew(e, nC, D)
            NBD = GetTextToCharNew(e, nC, D)
            NP = GetTextToCharNew(e, nC, D)
            NPR = GetTextToCharNew(e, nC, D)
            NGH = GetTextToCharNew(e, nC, vbCr)

            Call ReadFileLineAndResetN(e, nFILE, nC)

            SL.MyName = GetTextToCharNew(e, nC, D)
            SL.UseAllStages = GetTextToCharNew(e, nC, D)
            SL.Index = GetTextToCharNew(e, nC, D)
            SL.ParametersUsed = GetTextToCharNew(e, nC, D)
            SL.GeneralType = GetTextToCharNew(e, nC, D)  '0 UNDEFINED, 1 STABLE, 2 DESTROY

            If NGH > 0 Then
                ' IndexST is not resized here, so it must already hold at least NGH+1 slots.
                For i = 0 To NGH
                    SL.IndexST(i) = GetTextToCharNew(e, nC, D)
                Next
            End If

            If NPR > 0 Then
                ReDim SL.PT(NPR)
                For i = 0 To NPR
                    ' Each point takes two fields, X then Y, so NPR = 2 reads six fields for three
                    ' points.
                    SL.PT(i).X = GetTextToCharNew(e, nC, D)
                    SL.PT(i).Y = GetTextToCharNew(e, nC, D)
                Next i
            End If


            If NST > 0 Then
                ReDim SL.Property1(NST)
                For i = 0 To NST
                    SL.Property1(i) = GetTextToCharNew(e, nC, D)
                Next i
            End If


            If NBD > 0 Then
                ReDim SL.Property2(NBD)
                For i = 0 To NBD
                    SL.Property2(i) = GetTextToCharNew(e, nC, D)
                Next i
            End If

            If NP > 0 Then
                ReDim SL.Property3(NP)
                For i = 0 To NP
                    SL.Property3(i) = GetTextToCharNew(e, nC, D)
                Next i
            End If

            ' The three property names close the record, and the last one ends at vbCr, so
            ' everything after the header sits on a single line.
            SL.PropertyNames(0) = GetTextToCharNew(e, nC, D)
            SL.PropertyNames(1) = GetTextToCharNew(e, nC, D)
            SL.PropertyNames(2) = GetTextToCharNew(e, nC, vbCr)


        End Sub
        ''' <summary>
        ''' Skips one line, then reads the counts nSLI, NP3 and NP that size the slices and nail
        ''' arrays. It then reads the slices, a line of scalar results, the soil-nail mass line and
        ''' the nail rows, and finally one closing line.
        ''' </summary>
        Sub ReadSlidingSurface(ByRef SF As SlidingSurface, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)

            Dim NP As Integer, nSLI As Integer, NP3 As Integer, j As Integer, i As Integer

            Call ReadFileLineAndResetN(e, nFILE, nC)

            Call ReadFileLineAndResetN(e, nFILE, nC)
            nSLI = GetTextToCharNew(e, nC, D)

            NP3 = GetTextToCharNew(e, nC, D)
            NP = GetTextToCharNew(e, nC, vbCr)

            ' nC is zeroed before the slice readers take over the shared cursor.
            nC = 0

            ' nSLI is an upper bound: nSLI = 4 builds five slices, each constructed with its index
            ' before ReadSlopeSlice fills it.
            ReDim SF.Slices(nSLI)

            For j = 0 To nSLI
                SF.Slices(j) = New SlopeSlice(j)
                Call ReadSlopeSlice(SF.Slices(j), nC, e, MyVER, D, nFILE)
            Next

            ' This one line holds all the scalar results below, through TypeDescribe, which ends
            ' at vbCr.
            Call ReadFileLineAndResetN(e, nFILE, nC)

            SF.YlimMIN = GetTextToCharNew(e, nC, D)
            SF.YlimMax = GetTextToCharNew(e, nC, D) 'For Sliding Surface
            SF.FSrot = GetTextToCharNew(e, nC, D)
            SF.FSrotExists = GetTextToCharNew(e, nC, D)
            SF.FSx = GetTextToCharNew(e, nC, D)
            SF.DR_Side = GetTextToCharNew(e, nC, D)

            SF.Mexternal = GetTextToCharNew(e, nC, D)
            SF.MexternalLOADS = GetTextToCharNew(e, nC, D)
            SF.MexternalEQK = GetTextToCharNew(e, nC, D)
            SF.MexternalVerticalEndsDR = GetTextToCharNew(e, nC, D)
            SF.MexternalVerticalEndsRES = GetTextToCharNew(e, nC, D)
            SF.MexternalSupports = GetTextToCharNew(e, nC, D)
            SF.MexternalWalls = GetTextToCharNew(e, nC, D)
            SF.FXresistWalls = GetTextToCharNew(e, nC, D)
            SF.SUM_DE = GetTextToCharNew(e, nC, D)
            SF.OptionIncludeWaterOnSides = GetTextToCharNew(e, nC, D)
            SF.OptionIncludeMomentsOnLoads = GetTextToCharNew(e, nC, D)
            SF.OptionCalculateExternalMoments = GetTextToCharNew(e, nC, D)

            ' These three fields occur a second time in the record, and the values read here are
            ' the ones kept; both positions must stay so the later fields remain aligned.
            SF.Mexternal = GetTextToCharNew(e, nC, D) 'For Sliding Surface
            SF.MexternalLOADS = GetTextToCharNew(e, nC, D)
            SF.MexternalEQK = GetTextToCharNew(e, nC, D)

            SF.R = GetTextToCharNew(e, nC, D)
            SF.Act_Angle = GetTextToCharNew(e, nC, D)
            SF.Pas_Angle = GetTextToCharNew(e, nC, D)
            SF.BLK1.X = GetTextToCharNew(e, nC, D)
            SF.BLK1.Y = GetTextToCharNew(e, nC, D)

            SF.BLK2.X = GetTextToCharNew(e, nC, D)
            SF.BLK2.Y = GetTextToCharNew(e, nC, D)
            SF.Zcrack = GetTextToCharNew(e, nC, D)
            SF.TypeDescribe = GetTextToCharNew(e, nC, vbCr)

            SF.SoilNailMassLine = New SurfaceLine
            ' ReadSurfaceLine consumes two more lines for the soil-nail mass line.
            Call ReadSurfaceLine(SF.SoilNailMassLine, nC, e, MyVER, D, nFILE)

            ' A negative NP3 means no nail rows, yet one line is still consumed in that case.
            If NP3 >= 0 Then


                ReDim SF.NailForces(NP3)
                ReDim SF.NailForcesMOB(NP3)
                ReDim SF.NailXint(NP3)
                ReDim SF.NailZint(NP3)
                ReDim SF.NailIint(NP3)
                ReDim SF.NailT(NP3)

                ' NailTC is indexed (component, nail). With NP = 2 and NP3 = 1 it has 3 by 2
                ' cells, and each nail line carries 4 + 3 + 1 = 8 fields.
                ReDim SF.NailTC(NP, NP3)

                For j = 0 To NP3 'SOIL NAILING
                    Call ReadFileLineAndResetN(e, nFILE, nC)

                    SF.NailForces(j) = GetTextToCharNew(e, nC, D)
                    SF.NailXint(j) = GetTextToCharNew(e, nC, D)
                    SF.NailZint(j) = GetTextToCharNew(e, nC, D)
                    SF.NailIint(j) = GetTextToCharNew(e, nC, D)

                    For i = 0 To NP
                        SF.NailTC(i, j) = GetTextToCharNew(e, nC, D)
                    Next i

                    ' The last value is read up to vbCr, and the next nail row is read into e again
                    ' before e is parsed.
                    SF.NailT(j) = GetTextToCharNew(e, nC, vbCr)

                Next
            Else
                Call ReadFileLineAndResetN(e, nFILE, nC)
            End If

            ' A closing line ends the sliding-surface record.
            Call ReadFileLineAndResetN(e, nFILE, nC)

        End Sub

        ''' <summary>
        ''' Reads one stage's slope-stability block. After two lines, the second carrying the
        ''' calculated flag, the slope points, the critical point and the sliding surface follow
        ''' only when the flag is true. A final line is always read, so a stage without results
        ''' still consumes three lines.
        ''' </summary>
        Sub ReadSlopeOneStage(ByRef st As Stage, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)

            Dim s As String

            Call ReadFileLineAndResetN(e, nFILE, nC)
            Call ReadFileLineAndResetN(e, nFILE, nC)

            s = GetTextToCharNew(e, nC, vbCr)
            ' The text field becomes the stage's flag through implicit conversion on assignment.
            st.SlopeStabIsCalculated = s

            If st.SlopeStabIsCalculated = True Then
                Call ReadSlopePoints(st.SLP, nC, e, MyVER, D, nFILE)
                Call ReadFileLineAndResetN(e, nFILE, nC)

                s = GetTextToCharNew(e, nC, vbCr)
                Call ReadSlopePoint(st.SLPcrit, nC, e, MyVER, D, nFILE)
                ' A new SlidingSurface is created for each stage before it is filled, so nothing
                ' read for another stage is reused.
                st.SlopeSur = New SlidingSurface
                Call ReadSlidingSurface(st.SlopeSur, nC, e, MyVER, D, nFILE)
            End If
            Call ReadFileLineAndResetN(e, nFILE, nC)
        End Sub

    End Class

End Module
End Namespace
