' Writes and reads the plain-text results file sections for slab section moment-axial envelopes
' and for the per-wall stage result tables of a design section. Writers append to the string e,
' separating columns with the delimiter d and ending rows with newlines. Readers treat e as the
' current line: they pull each next line from file number nFILE and take fields from it starting
' at the cursor nC. Each reader consumes the lines its matching writer produced, in the same
' order, so adding or removing a written line or column needs the same change in the reader.
' Optional columns depend on the file version MyVER, with the same thresholds in the header, unit
' and data rows.
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_ResultsFile
Partial Public Class ResultsFile


#Region ""
    ''' <summary>
    ''' Reads a block of slab envelopes into SL, which must already be sized to hold them; this
    ''' method does not resize the array.
    ''' </summary>
    Public Overloads Sub ReadSlabSectionEnvelopes(
                              ByRef SL() As ConcreteSection,
                              ByRef nC As Integer, ByRef e As String, ByRef d As String,
                              ByRef MyVER As Double,
                              ByRef nFILE As Integer)

        Dim iSL, nSL As Integer
        Dim myStr As String
        'Get Information header
        ReadFileLineAndResetN(e, nFILE, nC)
        myStr = GetTextToCharNew(e, nC)
        ' One extra line may come before the header: if the first line is not the expected text,
        ' one more line is consumed and taken as the header without checking it again.
        If Not myStr = "* SLAB SECTION COMBINED ENVELOPES, IF CALCULATED" Then
            ReadFileLineAndResetN(e, nFILE, nC)
            myStr = GetTextToCharNew(e, nC)
        End If
        'Get the number of results stored:
        ReadFileLineAndResetN(e, nFILE, nC)
        myStr = GetTextToCharNew(e, nC)
        'Number of slabs:
        nSL = CInt(myStr)
        ' The count is used as the highest index, so a value of 2 reads three envelopes into SL(0)
        ' to SL(2); CInt throws on a non-numeric line and this method does not catch it.
        For iSL = 0 To nSL
            ReadSlabEnvelope(SL(iSL), nC, e, d, MyVER, nFILE)
        Next
        ' Two lines after the last envelope are read and discarded, so the next reader starts on
        ' its own section.
        ReadFileLineAndResetN(e, nFILE, nC)
        myStr = GetTextToCharNew(e, nC)
        ReadFileLineAndResetN(e, nFILE, nC)
        myStr = GetTextToCharNew(e, nC)
    End Sub 'ReadSlabSectionEnvelopes


    ''' <summary>
    ''' Writes one section's envelope as a marker line, the highest point index, a column header,
    ''' one row per point and a "*" terminator.
    ''' </summary>
    Sub WriteSlabEnvelope(ByRef SL As ConcreteSection, ByRef iSL As Integer,
                          ByRef e As String, ByRef d As String,
                          ByRef MyVER As Double)
        Dim iPoint, nPoints As Integer
        Try
            ' GetUpperBound throws when Menv has not been allocated; the catch turns that into
            ' nPoints = -1 and the "does not exist" marker, so the write continues.
            nPoints = SL.Menv.GetUpperBound(0)
            e = e & "* M-P Envelope exists for slab section: " & iSL & ":" & SL.Name & vbNewLine
        Catch ex As Exception
            e = e & "* M-P Envelope does not exist for slab section: " & iSL & ":" & SL.Name & vbNewLine
            nPoints = -1
        End Try

        e = e & nPoints & vbNewLine
        ' With no envelope, the section ends after the -1 line and no "*" terminator is written;
        ' ReadSlabEnvelope exits at the same point, so the two stay in step.
        If Not nPoints >= 0 Then Exit Sub
        Try
            e = e & "Point" & d
            e = e & "Moment" & d
            e = e & "Axial" & vbNewLine
            ' Nenv is indexed using Menv's upper bound, so both arrays are expected to have the
            ' same length; if an exception stops the rows early, the terminator is still written.
            For iPoint = 0 To nPoints
                e = e & iPoint & d
                e = e & SL.Menv(iPoint) & d
                e = e & SL.Nenv(iPoint) & vbNewLine
            Next
        Catch ex As Exception
        End Try
        'Write a line indicating the end of the envelope
        e = e & "*" & vbNewLine
    End Sub 'WriteSlabEnvelope


    ''' <summary>
    ''' Reads back one section written by WriteSlabEnvelope: marker line, highest point index,
    ''' column header, rows and terminator.
    ''' </summary>
    Sub ReadSlabEnvelope(ByRef SL As ConcreteSection, ByRef nC As Integer,
                         ByRef e As String, ByRef d As String,
                         ByRef MyVER As Double,
                         ByRef nFILE As Integer)
        Dim iPoint, nPoints As Integer
        Dim myStr As String

        'Number of data Points:
        ReadFileLineAndResetN(e, nFILE, nC)
        ' The marker line is discarded, so its exists or does not exist text is never checked;
        ' only the following count decides what is read.
        myStr = GetTextToCharNew(e, nC)

        ReadFileLineAndResetN(e, nFILE, nC)
        myStr = GetTextToCharNew(e, nC)
        nPoints = CInt(myStr)
        ' A negative count leaves SL.Menv and SL.Nenv unchanged and consumes no terminator line.
        If Not nPoints >= 0 Then Exit Sub
        Try
            'instantiate the envelope arrays
            ReadFileLineAndResetN(e, nFILE, nC)
            myStr = GetTextToCharNew(e, nC)
            ' ReDim takes the upper bound, so nPoints = 2 allocates three moments and three axial
            ' values, matching rows 0 to 2.
            ReDim SL.Menv(nPoints), SL.Nenv(nPoints)
            For iPoint = 0 To nPoints
                ReadFileLineAndResetN(e, nFILE, nC)
                ' The first field is the point index and is skipped; moment and axial values are
                ' stored by row position, not by that index.
                myStr = GetTextToCharNew(e, nC, d)
                SL.Menv(iPoint) = CDbl(GetTextToCharNew(e, nC, d))
                SL.Nenv(iPoint) = CDbl(GetTextToCharNew(e, nC))
            Next
        Catch ex As Exception
        End Try
        ' Consumes the "*" terminator written after the rows.
        ReadFileLineAndResetN(e, nFILE, nC)
        myStr = GetTextToCharNew(e, nC)
    End Sub 'ReadSlabEnvelope

#End Region 'Slab sections and stress envelopes
#Region ""


    ''' <summary>
    ''' Writes wall 0's table, then walls 1 to GetNumberOfWalls, each from DS.Staging at the same
    ''' index, so Staging must hold GetNumberOfWalls + 1 entries. OptionWriteStartEnd switches
    ''' between a plain layout and one with START, WALL and END marker lines.
    ''' </summary>
    Public Overloads Sub WriteStageResultsDS(ByRef DS As DesignSection, ByRef e As String, ByRef MyVER As Double, ByRef D As String)
        Dim iWL As Integer
        'WRITE THE FIRST WALL
        If OptionWriteStartEnd = True Then
            e = e & "START: STAGE_RESULTS" & vbNewLine
            e = e & "WALL: 0" & vbNewLine
        End If
        e = e & "* STAGE DATA FOR DESIGN SECTION " & DS.Name & vbNewLine
        e = e & "* 1ST WALL - TABULATED RESULTS" & vbNewLine
        Dim nstages As Integer
        ' The stage count is taken once from the design section and repeated for every wall in the
        ' marker layout.
        nstages = DS.GetNumberOfStages
        If OptionWriteStartEnd = False Then
            e = e & nstages & vbNewLine
        Else
            e = e & "NUMBER_STAGES: " & nstages & vbNewLine
        End If
        WriteStageTableResults(DS.Staging(0).S, e, MyVER, D, DS.ProjectInfo)
        If OptionWriteStartEnd = True Then
            e = e & "END: STAGE_RESULTS" & vbNewLine
        End If
        e = e & "*" & vbNewLine
        'BRANCH TO WRITING THE OTHER WALLS IF ANY
        If Not (DS.GetNumberOfWalls() <= 0) Then
            ' In the plain layout, each further wall gets no stage count line, only its comment
            ' line, table and "*" line.
            For iWL = 1 To DS.GetNumberOfWalls()
                If OptionWriteStartEnd = True Then
                    e = e & "START: STAGE_RESULTS" & vbNewLine
                    e = e & "WALL: " & iWL & vbNewLine
                    e = e & "NUMBER_STAGES: " & nstages & vbNewLine
                End If
                e = e & "* " & iWL & " WALL - TABULATED RESULTS" & vbNewLine
                WriteStageTableResults(DS.Staging(iWL).S, e, MyVER, D, DS.ProjectInfo)
                If OptionWriteStartEnd = True Then
                    e = e & "END: STAGE_RESULTS" & vbNewLine
                End If
                e = e & "*" & vbNewLine
            Next
        End If
    End Sub 'WriteStageResultsDS
    ''' <summary>
    ''' The fixed sequence of skipped lines follows the plain layout: two comment lines and the
    ''' stage count before wall 0's table, a "*" line after each table, and one comment line before
    ''' each further wall. The number of walls comes from DS, not from the file.
    ''' </summary>
    Public Sub ReadStageResultsDS(ByRef DS As DesignSection, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)
        Dim iWL As Integer
        Dim myStr As String
        'READ THE FIRST LINE OF THE FILE:
        ReadFileLineAndResetN(e, nFILE, nC)
        myStr = GetTextToCharNew(e, nC)
        ReadFileLineAndResetN(e, nFILE, nC)
        myStr = GetTextToCharNew(e, nC)
        ReadFileLineAndResetN(e, nFILE, nC)
        myStr = GetTextToCharNew(e, nC)
        ReadStageTableResults(DS.Staging(0).S, nC, e, MyVER, D, nFILE)

        ReadFileLineAndResetN(e, nFILE, nC)
        myStr = GetTextToCharNew(e, nC)
        If Not (DS.GetNumberOfWalls() <= 0) Then
            For iWL = 1 To DS.GetNumberOfWalls()
                ReadFileLineAndResetN(e, nFILE, nC)
                myStr = GetTextToCharNew(e, nC)
                ReadStageTableResults(DS.Staging(iWL).S, nC, e, MyVER, D, nFILE)
                ReadFileLineAndResetN(e, nFILE, nC)
                myStr = GetTextToCharNew(e, nC)
            Next
        End If
    End Sub 'ReadStageResultsDS

    ''' <summary>
    ''' Writes one wall's stages as a heading, the highest stage index (plain layout only), a
    ''' column-name row, a unit row and one row per stage from WriteOneStage. All three rows must
    ''' have the same columns in the same order: 43 without the version-gated ones, and 43+1+1+20+1
    ''' = 66 when MyVER is 17.02 or later.
    ''' </summary>
    Sub WriteStageTableResults(ByRef ST As List(Of Stage), ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef MyI As ProjectInformation)
        'This writes the stage results for 1 wall
        Dim iST, nST As Integer
        Dim UnitF, UnitM, UnitD, UnitS, UnitK, UnitL As String
        ' Unit labels come from the project information, so the unit row shows the project's own
        ' units.
        UnitF = MyI.UnitF
        UnitM = MyI.UnitM
        UnitD = MyI.UnitD
        UnitS = MyI.UnitS
        UnitK = MyI.UnitF & "/" & MyI.UnitL
        UnitL = MyI.UnitL

        nST = ST.Count - 1
        e = e & "* Stage Results " & vbNewLine
        If OptionWriteStartEnd = False Then
            e = e & nST & vbNewLine
        End If

        ' An empty list writes -1 in the plain layout and nothing more; ReadStageTableResults
        ' stops on the same negative check.
        If nST < 0 Then Exit Sub
        If OptionWriteStartEnd = True Then
            ' In the marker layout the table is opened by WriteTableHeader here and closed by END:
            ' TABLE at the end.
            e = e & WriteTableHeader("STAGE_RESULT_TABLE", 2, nST)
        End If

        e = e & "Stage" & D
        e = e & "IsCalculated" & D
        e = e & "SpringIsCalculated" & D
        e = e & "Clough_IsCalculated" & D
        e = e & "DX_Clough" & D
        e = e & "DX_CloughP" & D
        e = e & "FS_Clouph" & D
        e = e & "EI_Stiff" & D
        e = e & "EQ_FEQsoil" & D
        e = e & "EQ_FEQwater" & D
        e = e & "EQ_Hwall" & D
        e = e & "EQ_IsCalculated" & D
        e = e & "EQ_ITA_alpha" & D
        e = e & "EQ_ITA_beta" & D
        e = e & "EQ_ITA_Us" & D
        e = e & "FS_Active" & D
        e = e & "FS_Active_Theory" & D
        e = e & "FS_Active_TRUE" & D
        e = e & "FS_BasalIsCalculated" & D
        e = e & "FS_BasalStability" & D
        e = e & "FS_Bearing" & D
        e = e & "FShyd" & D
        e = e & "FShydIsCalculated" & D
        e = e & "FSupl" & D
        e = e & "FSbuckHoop_Calculated" & D
        e = e & "FSbuckHoop" & D
        e = e & "HasFailed" & D
        e = e & "ReqToe" & D
        e = e & "STRmax" & D
        e = e & "ToeFS" & D
        e = e & "ToeFS_Mob" & D
        e = e & "ToeFSmob_Fdr" & D
        e = e & "ToeFSmob_Fres" & D
        e = e & "ToeFSpas" & D
        e = e & "ToeFSpas_Fdr" & D
        e = e & "ToeFSpas_Fres" & D
        e = e & "ToeFSrot" & D
        e = e & "ToeFSrot_Mdr" & D
        e = e & "ToeFSrot_Mres" & D
        e = e & "WallBottomActive" & D
        e = e & "AnyWallIsActive" & D
        e = e & "WallTopActive" & D
        ' Each version threshold adds columns at this position, before ToeFS_Embed; the unit row
        ' and WriteOneStage use the same thresholds so the columns stay aligned.
        If MyVER >= 9.043 Then
            e = e & "DR_Side" & D
        End If
        If MyVER >= 12.78 Then
            e = e & "ToeFS_Circular" & D
        End If
        If MyVER >= 12.87 Then
            ' WriteMinToeFSreq writes ten options, each as an availability flag and a value.
            For Each nm As String In {"Basal", "Basal_Circular", "Basal_Prandtl", "Basal_PrandtlCN", "HYD", "toe", "toe_Circular", "toe_Length", "toe_Passive", "toe_Rotation"}
                e = e & "ToeFSreq_" & nm & "_On" & D & "ToeFSreq_" & nm & D
            Next
        End If
        If MyVER >= 17.02 Then
            e = e & "Toe_TipResist" & D
        End If

        e = e & "ToeFS_Embed" & vbNewLine
        e = e & "Number" & D
        e = e & "(T/F)" & D
        e = e & "(T/F)" & D
        e = e & "(T/F)" & D
        e = e & UnitD & D
        e = e & "(%)" & D
        e = e & "-" & D
        e = e & "-" & D
        e = e & UnitF & D
        e = e & UnitF & D
        e = e & UnitL & D
        e = e & "(T/F)" & D
        e = e & "-" & D
        e = e & "-" & D
        e = e & "-" & D
        e = e & "-" & D
        e = e & "-" & D
        e = e & "-" & D
        e = e & "-" & D
        e = e & "-" & D
        e = e & "-" & D
        e = e & "-" & D
        e = e & "-" & D
        e = e & "-" & D
        e = e & "-" & D
        e = e & "-" & D
        e = e & "(T/F)" & D
        e = e & UnitL & D
        e = e & "(0-1)" & D
        e = e & "-" & D
        e = e & "-" & D
        e = e & UnitF & D
        e = e & UnitF & D
        e = e & "-" & D
        e = e & UnitF & D
        e = e & UnitF & D
        e = e & "-" & D
        e = e & UnitM & D
        e = e & UnitM & D
        e = e & "(T/F)" & D
        e = e & "(T/F)" & D
        e = e & "(T/F)" & D
        If MyVER >= 9.043 Then
            e = e & "-" & D
        End If
        If MyVER >= 12.78 Then
            e = e & "-" & D
        End If
        If MyVER >= 12.87 Then
            ' Ten pairs, matching the ten names in the column-name loop above.
            For k As Integer = 1 To 10
                e = e & "(T/F)" & D & "-" & D
            Next
        End If
        If MyVER >= 17.02 Then
            e = e & "-" & D
        End If
        e = e & "-" & vbNewLine
        For iST = 0 To nST
            WriteOneStage(ST(iST), iST, e, MyVER, D)
        Next
        If OptionWriteStartEnd = True Then
            e = e & "END: TABLE" & vbNewLine
        End If
    End Sub

    ''' <summary>
    ''' Writes one data row in column-name order, starting with the stage's index in the list;
    ''' Booleans and numbers become text through VB string concatenation, so their format follows
    ''' the current culture.
    ''' </summary>
    Sub WriteOneStage(ByRef S As Stage, ByRef iST As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String)
        e = e & iST & D
        e = e & S.IsCalculated & D
        e = e & S.SpringIsCalculated & D
        e = e & S.Clough_IsCalculated & D
        e = e & S.DX_Clough & D
        e = e & S.DX_CloughP & D
        e = e & S.FS_Clouph & D
        e = e & S.EI_Stiff & D
        e = e & S.EQ_FEQsoil & D
        e = e & S.EQ_FEQwater & D
        e = e & S.EQ_Hwall & D
        e = e & S.EQ_IsCalculated & D
        e = e & S.EQ_ITA_alpha & D
        e = e & S.EQ_ITA_beta & D
        e = e & S.EQ_ITA_Us & D
        e = e & S.FS_Active & D
        e = e & S.FS_Active_Theory & D
        e = e & S.FS_Active_TRUE & D
        e = e & S.FS_BasalIsCalculated & D
        e = e & S.FS_BasalStability & D
        e = e & S.FS_Bearing & D
        e = e & S.FShyd & D
        e = e & S.FShydIsCalculated & D
        e = e & S.FSupl & D
        ' These values fill the FSbuckHoop_Calculated and FSbuckHoop columns; the link between a
        ' value and its heading is its position, not its name.
        e = e & S.HasFS_Buckling_Hoop & D
        e = e & S.FS_BucklingHoop & D
        e = e & S.HasFailed & D
        e = e & S.ReqToe & D
        e = e & S.STRmax & D
        e = e & S.ToeFS & D
        e = e & S.ToeFS_Mob & D
        e = e & S.ToeFSmob_Fdr & D
        e = e & S.ToeFSmob_Fres & D
        e = e & S.ToeFSpas & D
        e = e & S.ToeFSpas_Fdr & D
        e = e & S.ToeFSpas_Fres & D
        e = e & S.ToeFSrot & D
        e = e & S.ToeFSrot_Mdr & D
        e = e & S.ToeFSrot_Mres & D
        e = e & S.WallBottomActive & D
        e = e & S.AnyWallIsActive & D
        e = e & S.WallTopActive & D
        If MyVER >= 9.043 Then
            e = e & S.DR_Side & D
        End If
        If MyVER >= 12.78 Then
            e = e & S.ToeFS_Circular & D
        End If
        If MyVER >= 12.87 Then
            ' WriteMinToeFSreq supplies its own delimiters, so no D is appended after it.
            e = e & WriteMinToeFSreq(S.ToeFS_required, D)
        End If
        If MyVER >= 17.02 Then
            e = e & S.Toe_TipResist & D
        End If
        e = e & S.ToeFSembed & vbNewLine
    End Sub

    ''' <summary>
    ''' Fills existing Stage objects in ST and adds none, so ST must already hold at least the
    ''' file's highest stage index plus one entries.
    ''' </summary>
    Sub ReadStageTableResults(ByRef ST As List(Of Stage), ByRef nC As Integer, e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)
        'This reads the stage results for 1 wall
        Dim iST, nST As Integer
        nST = ST.Count - 1
        ReadFileLineAndResetN(e, nFILE, nC)
        Dim myStr As String = GetTextToCharNew(e, nC)
        ReadFileLineAndResetN(e, nFILE, nC)
        ' The file's count replaces the value taken from the list; as in the writer it is the
        ' highest index, so 4 means rows 0 to 4.
        nST = CInt(GetTextToCharNew(e, nC))
        If nST < 0 Then Exit Sub
        ' The column-name and unit rows are skipped; ReadOneStage then matches fields by position.
        ReadFileLineAndResetN(e, nFILE, nC)
        myStr = GetTextToCharNew(e, nC)
        ReadFileLineAndResetN(e, nFILE, nC)
        myStr = GetTextToCharNew(e, nC)

        For iST = 0 To nST
            ReadFileLineAndResetN(e, nFILE, nC)
            ' Each stage row is loaded into e before ReadOneStage parses it from nC.
            ReadOneStage(ST(iST), nC, e, MyVER, D)
        Next
    End Sub

#End Region
End Class
End Module
End Namespace
