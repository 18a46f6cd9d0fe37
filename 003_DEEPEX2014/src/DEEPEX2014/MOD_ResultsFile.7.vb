' Moves per-stage results between Stage objects and a delimited text stream. ReadOneStage parses
' one stage's result fields, and the settlement routines write and read the surface-settlement
' block for a list of stages. Reading walks a shared cursor nC through e, so fields must be read
' in exactly the order and version gating used when they were written. Writing appends to e, and
' OptionWriteStartEnd chooses between a tagged layout (START/END markers and table headers) and a
' compact layout that writes bare counts. ReadStageSettlementResults follows the compact layout
' and calls ReadFileLineAndResetN before each line it parses.
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MOD_ResultsFile

    Partial Class ResultsFile

        ''' <summary>
        ''' nC is passed by reference to every GetTextToCharNew call, so each read continues where
        ''' the previous one stopped. The assignments below must therefore match the writer's field
        ''' order one for one.
        ''' </summary>
        Sub ReadOneStage(ByRef S As Stage, ByRef nC As Integer, ByVal e As String, ByRef MyVER As Double, ByRef D As String)

            Dim str1 As String
            Dim str2 As Object

            ' The first field goes into str1 and is never used; reading it only moves the cursor
            ' past it.
            str1 = GetTextToCharNew(e, nC, D)
            S.IsCalculated = GetTextToCharNew(e, nC, D)
            S.SpringIsCalculated = GetTextToCharNew(e, nC, D)
            S.Clough_IsCalculated = GetTextToCharNew(e, nC, D)

            ' The Clough displacements are stored only when the text is numeric. Otherwise S keeps
            ' whatever value it already had.
            str2 = GetTextToCharNew(e, nC, D)
            If IsNumeric(str2) Then
                S.DX_Clough = str2
            End If

            str2 = GetTextToCharNew(e, nC, D)
            If IsNumeric(str2) Then
                S.DX_CloughP = str2
            End If

            S.FS_Clouph = GetTextToCharNew(e, nC, D)
            S.EI_Stiff = GetTextToCharNew(e, nC, D)

            S.EQ_FEQsoil = GetTextToCharNew(e, nC, D)
            S.EQ_FEQwater = GetTextToCharNew(e, nC, D)
            S.EQ_Hwall = GetTextToCharNew(e, nC, D)
            S.EQ_IsCalculated = GetTextToCharNew(e, nC, D)
            S.EQ_ITA_alpha = GetTextToCharNew(e, nC, D)
            S.EQ_ITA_beta = GetTextToCharNew(e, nC, D)
            S.EQ_ITA_Us = GetTextToCharNew(e, nC, D)

            S.FS_Active = GetTextToCharNew(e, nC, D)
            S.FS_Active_Theory = GetTextToCharNew(e, nC, D)
            S.FS_Active_TRUE = GetTextToCharNew(e, nC, D)
            S.FS_BasalIsCalculated = GetTextToCharNew(e, nC, D)
            S.FS_BasalStability = GetTextToCharNew(e, nC, D)
            S.FS_Bearing = GetTextToCharNew(e, nC, D)
            S.FShyd = GetTextToCharNew(e, nC, D)
            S.FShydIsCalculated = GetTextToCharNew(e, nC, D)

            S.FSupl = GetTextToCharNew(e, nC, D)

            S.HasFS_Buckling_Hoop = GetTextToCharNew(e, nC, D)
            S.FS_BucklingHoop = GetTextToCharNew(e, nC, D)

            S.HasFailed = GetTextToCharNew(e, nC, D)

            S.ReqToe = GetTextToCharNew(e, nC, D)
            S.STRmax = GetTextToCharNew(e, nC, D)
            S.ToeFS = GetTextToCharNew(e, nC, D)
            S.ToeFS_Mob = GetTextToCharNew(e, nC, D)
            S.ToeFSmob_Fdr = GetTextToCharNew(e, nC, D)
            S.ToeFSmob_Fres = GetTextToCharNew(e, nC, D)
            S.ToeFSpas = GetTextToCharNew(e, nC, D)
            S.ToeFSpas_Fdr = GetTextToCharNew(e, nC, D)
            S.ToeFSpas_Fres = GetTextToCharNew(e, nC, D)
            S.ToeFSrot = GetTextToCharNew(e, nC, D)
            S.ToeFSrot_Mdr = GetTextToCharNew(e, nC, D)
            S.ToeFSrot_Mres = GetTextToCharNew(e, nC, D)

            S.WallBottomActive = GetTextToCharNew(e, nC, D)
            S.AnyWallIsActive = GetTextToCharNew(e, nC, D)
            S.WallTopActive = GetTextToCharNew(e, nC, D)
            ' Later fields appear only from certain file versions onward, and MyVER gates each
            ' one. For example, a version 9.0 file skips DR_Side, ToeFS_Circular, the required toe
            ' factors and Toe_TipResist, so the next read lands on ToeFSembed.
            If MyVER >= 9.043 Then
                S.DR_Side = GetTextToCharNew(e, nC, D)
            End If

            If MyVER >= 12.78 Then S.ToeFS_Circular = GetTextToCharNew(e, nC, D)

            If MyVER >= 12.87 Then
                ' D is supplied for two arguments, and nC moves past however many fields
                ' ReadMinToeFSreq consumes.
                ReadMinToeFSreq(S.ToeFS_required, D, D, nC, e, MyVER)
            End If

            If MyVER >= 17.02 Then
                S.Toe_TipResist = GetTextToCharNew(e, nC, D)
            End If

            ' The last field ends at a carriage return instead of D, which closes the stage's
            ' line.
            S.ToeFSembed = GetTextToCharNew(e, nC, vbCr)

        End Sub

        Sub WriteStageSettlementResults(ByRef ST As List(Of Stage), ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByVal Windex As Integer, ByRef MyI As ProjectInformation)
            Dim i As Integer
            Dim nSt As Integer
            ' nSt is the highest stage index, not the count. Three stages give nSt = 2, and an
            ' empty list gives -1, so the loop writes no stages.
            nSt = ST.Count - 1
            e = e + "*SURFACE SETTLEMENT DATA FOR ALL STAGES, IF THEY EXIST" & vbCrLf
            If OptionWriteStartEnd Then
                e = e + "START: SURFACE_SETTLEMENTS" & vbCrLf
                e = e + "WALL_INDEX: " & Windex & vbCrLf
                e = e + "NUMBER_STAGES: " & nSt & vbCrLf
            Else
                ' The compact layout writes only this index, which ReadStageSettlementResults
                ' reads back as its loop limit.
                e = e & nSt & vbCrLf
            End If
            For i = 0 To nSt
                If OptionWriteStartEnd Then e = e + "STAGE: " & i & vbCrLf
                WriteOneStageSettlements(ST(i), i, e, MyVER, D, MyI)
            Next
            e = e & "*END SURFACE SETTLEMENT DATA FOR ALL STAGES, IF THEY EXIST" & vbCrLf
            If OptionWriteStartEnd Then
                e = e + "END: SURFACE_SETTLEMENTS" & vbCrLf
            End If
        End Sub

        ''' <summary>
        ''' Writes a two-row summary table (column names, then this stage's values), followed by a
        ''' point table when the stage has settlement points.
        ''' </summary>
        Sub WriteOneStageSettlements(ByRef S As Stage, ByRef iST As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef MyI As ProjectInformation)

            Dim i As Integer, NT As Integer
            e = e + "*Surface Settlement data for stage " & iST & vbCrLf
            If OptionWriteStartEnd Then
                e = e + WriteTableHeader("SETTLEMENT_SUMMARY", 1, 0)
            End If
            e = e + "Stage" & D
            e = e + "Calculated" & D
            e = e + "Dc" & D
            e = e + "DcminF" & D
            e = e + "DsF" & D
            e = e + "Dvcmax" & D
            e = e + "Dvsmax" & D
            e = e + "Max" & D
            e = e + "nD" & D
            e = e + "Ab" & D
            e = e + "Acs" & D
            e = e + "Ad" & D
            e = e + "Ahc" & D
            e = e + "Ahs" & D
            e = e + "Am" & D
            e = e + "Apl" & D
            e = e + "As" & D
            e = e + "Avc" & D
            e = e + "Avs" & D
            e = e + "AVX" & D
            e = e + "AVY" & vbCrLf
            e = e & iST & D
            e = e & S.SETTL_Calculated & D
            e = e & S.SETTL_Dc & D
            e = e & S.SETTL_DcminF & D
            e = e & S.SETTL_DsF & D
            e = e & S.SETTL_Dvcmax & D
            e = e & S.SETTL_Dvsmax & D
            e = e & S.SETTL_Max & D
            e = e & S.SETTL_nD & D
            e = e & S.SETTL_Ab & D
            e = e & S.SETTL_Acs & D
            e = e & S.SETTL_Ad & D
            e = e & S.SETTL_Ahc & D
            e = e & S.SETTL_Ahs & D
            e = e & S.SETTL_Am & D
            e = e & S.SETTL_Apl & D
            e = e & S.SETTL_As & D
            e = e & S.SETTL_Avc & D
            e = e & S.SETTL_Avs & D
            e = e & S.SETTL_AVX & D
            e = e & S.SETTL_AVY & vbCrLf

            If OptionWriteStartEnd Then
                e = e + "END: TABLE" + vbCrLf
            End If

            ' A missing SETTL_xy array makes GetUpperBound throw. The Catch turns that into NT =
            ' -1, meaning no points.
            Try
                NT = S.SETTL_xy.GetUpperBound(0)
            Catch ex As Exception
                NT = -1
            End Try

            ' In the compact layout NT is always written, even when it is -1. For example, 5
            ' points give 4, and rows 0 to 4 follow.
            If Not OptionWriteStartEnd Then
                e = e & NT & vbCrLf
            End If

            ' With no points, nothing more is written for this stage, not even the point table
            ' header.
            If NT < 0 Then
                Exit Sub
            End If

            If OptionWriteStartEnd Then
                e = e & WriteTableHeader("SETTLEMENT_POINTS", 1, NT)
            End If
            e = e + "X" & D
            e = e + "Z" & D
            e = e & "Dz (" & MyI.UnitD & ")" & vbCrLf

            ' SETTL_dv is indexed alongside SETTL_xy, so it needs at least NT + 1 entries. Each
            ' point's Y is written under the Z column.
            For i = 0 To NT
                e = e & S.SETTL_xy(i).X & D
                e = e & S.SETTL_xy(i).Y & D
                e = e & S.SETTL_dv(i) & vbCrLf
            Next
            If OptionWriteStartEnd Then
                e = e + "END: TABLE" & vbCrLf
            End If
        End Sub

        Sub ReadStageSettlementResults(ByRef ST As List(Of Stage), ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)

            Dim strTMP As String
            Dim i As Integer, nSt As Integer

            ' The first line is the section comment; its text goes to strTMP and is discarded.
            ReadFileLineAndResetN(e, nFILE, nC)
            strTMP = GetTextToCharNew(e, nC, vbCr)
            ReadFileLineAndResetN(e, nFILE, nC)
            ' nSt is the highest stage index as written, so the loop reads nSt + 1 stages. ST must
            ' already hold that many entries, because ST(i) is filled in place.
            nSt = GetTextToCharNew(e, nC, vbCr)

            For i = 0 To nSt
                ReadOneStageSettlements(ST(i), nC, i, e, MyVER, D, nFILE)
            Next
            ' Reads the closing comment line, so the next read starts past this section.
            ReadFileLineAndResetN(e, nFILE, nC)
            strTMP = GetTextToCharNew(e, nC, vbCr)

        End Sub

    End Class

End Module
End Namespace
