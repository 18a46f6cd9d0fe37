' Writes the slope-stability results of a design section to a delimited text results file, and
' reads a grid of slope points back from such a file. On the write side,
' WriteSlopeOneDesignSection calls WriteSlopeOneStage for each stage. That method writes all slope
' points, the critical point and the critical sliding surface, which in turn writes its slices, a
' surface line and its nails. On the read side, ReadSlopePoints calls ReadSlopePoint for each grid
' cell; both share the line buffer e and the cursor nC, and pull fields with GetTextToCharNew.
' Writer and reader only stay aligned if lines are consumed in exactly the order they were
' printed, with fields split by D.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_LimitEquilibrium
Imports System.IO
Imports ClipperLib
Imports DEEPEX2014.MOD_Nails
Imports DEEPEX2014.MOD_DesignSection
Imports DEEPEX2014.MOD_SoilLayer
Imports DEEPEX2014.MOD_Material
Imports DEEPEX2014.MOD_Node
Imports DEEPEX2014.MOD_GeneralFunctions
Imports DEEPEX2014.MOD_FiniteElements
Imports MeshCreation_Module
Imports DEEPEX2014.MOD_FE_RangeCheck
Imports DEEPEX2014.MOD_GondToMeshMatching
Imports DEEPEX2014.MOD_NetworkCalculations
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_Slice
Imports DEEPEX2014.MOD_SlopeStabl
Imports DEEPEX2014.MOD_LinSolvers
Imports DEEPEX2014.MOD_WaterFE
Imports DEEPEX2014.MOD_Reports
Imports DEEPEX2014.MOD_GeneralPurpose
Imports DEEPEX2014.MOD_LUgeneral
Imports DEEPEX2014.MOD_XSECTIONSetc
Imports DEEPEX2014.MOD_Structures
Imports DEEPEX2014.MOD_Beams
Imports DEEPEX2014.MOD_LsMain
Imports DEEPEX2014.MOD_SnowKeyClass
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_StiffeningElements
Imports DEEPEX2014.MOD_PointsOfBoundary
Imports DEEPEX2014.MOD_Reinforcement
Imports DEEPEX2014.MOD_Cubature
Imports DEEPEX2014.MOD_AnchorClass
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MOD_CAD_DXF
Imports DEEPEX2014.MOD_Bearing
Imports DEEPEX2014.MOD_Interfaces
Imports DEEPEX2014.MOD_Consolidation


Namespace DEEPEX2014
Partial Module MOD_ResultsFile

    Partial Public Class ResultsFile

        Public Sub WriteSlidingSurface(ByRef S As SlidingSurface, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)
            Dim TXT As String, I As Integer, NSlices As Integer, NNails As Integer, NAnchTypes As Integer, J As Integer
            ' Counts are written as upper bounds rather than lengths, so three slices are recorded
            ' as 2 and a missing nail set as -1; a reader must loop from 0 to the stored value
            ' inclusive.
            NSlices = S.Slices.GetUpperBound(0)
            If S.NailForces IsNot Nothing Then
                NNails = S.NailForces.GetUpperBound(0)
                ' NailTC is indexed (anchor type, nail), so its first-dimension bound sets how
                ' many per-type values each nail line carries.
                NAnchTypes = S.NailTC.GetUpperBound(0)
            Else
                NNails = -1
                NAnchTypes = -1
            End If
            TXT = "SLIDING SURFACE RESULTS"
            PrintLine(nFILE, TXT)
            TXT = NSlices & D & NNails & D & NAnchTypes
            PrintLine(nFILE, TXT)
            For I = 0 To NSlices
                ' WriteSlopeSlice returns one line of text, which is printed here, giving one line
                ' per slice.
                TXT = WriteSlopeSlice(S.Slices(I), MyVER, D, nFILE)
                PrintLine(nFILE, TXT)
            Next I
            ' Every surface scalar goes on this one line, each followed by D including the last,
            ' so the line ends with a delimiter.
            TXT = S.YlimMIN & D
            TXT = TXT & S.YlimMax & D
            TXT = TXT & S.FSrot & D
            TXT = TXT & S.FSrotExists & D
            TXT = TXT & S.FSx & D
            TXT = TXT & S.DR_Side & D
            TXT = TXT & S.Mexternal & D
            TXT = TXT & S.MexternalLOADS & D
            TXT = TXT & S.MexternalEQK & D
            TXT = TXT & S.MexternalVerticalEndsDR & D
            TXT = TXT & S.MexternalVerticalEndsRES & D
            TXT = TXT & S.MexternalSupports & D
            TXT = TXT & S.MexternalWalls & D
            TXT = TXT & S.FXresistWalls & D
            TXT = TXT & S.SUM_DE & D
            TXT = TXT & S.OptionIncludeWaterOnSides & D
            TXT = TXT & S.OptionIncludeMomentsOnLoads & D
            TXT = TXT & S.OptionCalculateExternalMoments & D
            ' Mexternal, MexternalLOADS and MexternalEQK appear a second time here, so a parser
            ' must consume both copies to keep the later fields aligned.
            TXT = TXT & S.Mexternal & D
            TXT = TXT & S.MexternalLOADS & D
            TXT = TXT & S.MexternalEQK & D
            TXT = TXT & S.R & D
            TXT = TXT & S.Act_Angle & D
            TXT = TXT & S.Pas_Angle & D

            ' BLK1 and BLK2 are each written as X then Y.
            TXT = TXT & S.BLK1.X & D
            TXT = TXT & S.BLK1.Y & D
            TXT = TXT & S.BLK2.X & D
            TXT = TXT & S.BLK2.Y & D

            TXT = TXT & S.Zcrack & D
            TXT = TXT & S.TypeDescribe & D

            PrintLine(nFILE, TXT)

            ' The mass line sits between the scalar line and the nail block, so a reader meets it
            ' before the nail marker or the nail lines.
            WriteSurfaceLine(S.SoilNailMassLine, MyVER, D, nFILE)

            ' With no nails a single marker line replaces the block; otherwise each nail takes one
            ' line of 4 + (NAnchTypes + 1) + 1 fields, e.g. two anchor types (NAnchTypes = 1) give
            ' 7 fields.
            If NNails < 0 Then
                TXT = "NO NAILS EXIST"
                PrintLine(nFILE, TXT)
            Else
                For I = 0 To NNails
                    TXT = S.NailForces(I) & D
                    TXT = TXT & S.NailXint(I) & D
                    TXT = TXT & S.NailZint(I) & D
                    TXT = TXT & S.NailIint(I) & D
                    For J = 0 To NAnchTypes
                        TXT = TXT & S.NailTC(J, I) & D
                    Next J
                    TXT = TXT & S.NailT(I) & D
                    PrintLine(nFILE, TXT)
                Next I
            End If
            TXT = "END SLIDING SURFACE RESULTS"
            PrintLine(nFILE, TXT)
        End Sub


        Public Sub WriteSlopeOneStage(ByRef st As Stage, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)

            Dim I As Integer, TXT As String
            TXT = "SLOPE STABILITY RESULTS FOR CURRENT STAGE"
            PrintLine(nFILE, TXT)
            ' The flag is written as text so that a reader can tell which of the two layouts
            ' follows it.
            TXT = st.SlopeStabIsCalculated
            PrintLine(nFILE, TXT)
            ' In this branch the stage block ends with this marker line and no END line is
            ' written.
            If st.SlopeStabIsCalculated = False Then
                TXT = "NO SLOPE STABILITY RESULTS FOR CURRENT STAGE"
                PrintLine(nFILE, TXT)
            Else
                'Write all slope points
                WriteSlopePoints(st.SLP, MyVER, D, nFILE)
                'Write critical point
                TXT = "WRITE CRITICAL SLOPE POINT RESULTS FOR CURRENT STAGE"
                PrintLine(nFILE, TXT)
                ' WriteSlopePoint returns the line instead of printing it, so it is printed here,
                ' unlike WriteSlopePoints, which writes to nFILE itself.
                TXT = WriteSlopePoint(st.SLPcrit, MyVER, D)
                PrintLine(nFILE, TXT)

                'Write critical sliding surface
                WriteSlidingSurface(st.SlopeSur, MyVER, D, nFILE)
                TXT = "END SLOPE STABILITY RESULTS FOR CURRENT STAGE"
                PrintLine(nFILE, TXT)
            End If
        End Sub

        Public Sub WriteSlopeOneDesignSection(ByRef DS As DesignSection, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)

            Dim I As Integer, TXT As String, NSTAGES As Integer
            TXT = "SLOPE STABILITY RESULTS FOR CURRENT DESIGN SECTION"
            PrintLine(nFILE, TXT)
            NSTAGES = DS.GetNumberOfStages()

            ' The loop includes NSTAGES itself, and stages are always taken from Staging(0).
            For I = 0 To NSTAGES
                WriteSlopeOneStage(DS.Staging(0).S(I), MyVER, D, nFILE)
            Next I
            TXT = "END SLOPE STABILITY RESULTS FOR CURRENT DESIGN SECTION"
            PrintLine(nFILE, TXT)
        End Sub
        
        Public Sub ReadSlopePoint(ByRef SPT As SlopePoint, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)
            'This subroutine reads a slope point from a file, R17
            ReadFileLineAndResetN(e, nFILE, nC)
            Dim Temp As String
            Temp = GetTextToCharNew(e, nC, vbCr)
            ' The call above moved the cursor through the line, so nC is rewound to parse the
            ' fields from the line start.
            nC = 0
            ' Fields are read in the order written; Y ends at vbCr rather than D, and each value
            ' is converted implicitly under Option Strict Off.
            SPT.FSrot = GetTextToCharNew(e, nC, D)
            SPT.FSrotExists = GetTextToCharNew(e, nC, D)
            SPT.FSslide = GetTextToCharNew(e, nC, D)
            SPT.FSslideExists = GetTextToCharNew(e, nC, D)
            SPT.X = GetTextToCharNew(e, nC, D)
            SPT.Y = GetTextToCharNew(e, nC, vbCr)
        End Sub
        
        Public Sub ReadSlopePoints(ByRef SP(,) As SlopePoint, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)
            Dim I As Integer, J As Integer, Nx As Integer, Ny As Integer
            'Read size of array
            ReadFileLineAndResetN(e, nFILE, nC) 'READ TITLE
            ReadFileLineAndResetN(e, nFILE, nC) 'READ SIZE
            ' Nx and Ny are upper bounds, matching the counts the writer stores.
            Nx = GetTextToCharNew(e, nC, D)
            Ny = GetTextToCharNew(e, nC, vbCr)
            If Not (Nx < 0 Or Ny < 0) Then
                ReDim SP(Nx, Ny)
                'Read points

                For I = 0 To Nx
                    For J = 0 To Ny
                        ReadSlopePoint(SP(I, J), nC, e, MyVER, D, nFILE)
                    Next J
                Next I
            End If
            ' One more line is consumed after the points in both cases, so the next reader starts
            ' past this block.
            ReadFileLineAndResetN(e, nFILE, nC)

        End Sub
        

    End Class


End Module
End Namespace
