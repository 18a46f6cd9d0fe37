' Builds report content for excavation stages. DrawBasalFSsummary_new scans a list of stages for
' the governing basal safety factor and the largest Clough displacement results, and writes them
' into a text table of labels, stage references and rounded values. SubReport holds shared layout
' constants, fonts and colours. Its index function uses them to produce a contents page listing
' each section of a report template.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting

Namespace DEEPEX2014
Partial Module Reports

    ''' <summary>
    ''' Any cell with no qualifying stage keeps "N/C". TableS is replaced, so the caller's array
    ''' gets the new 7 by 3 table.
    ''' </summary>
    Public Sub DrawBasalFSsummary_new(ByRef TableS As String(,), ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef ST As List(Of MOD_StageClass.Stage), ByRef MyI As MODprojectInfo.ProjectInformation, ByVal tempTittlADD As String)
        Dim I As Integer
        Dim FSmin As Double = 10000000000
        Dim IDXfs As Integer = -1
        Dim DXmax As Double = 0
        Dim IDXDx As Integer = -1
        Dim DXXmax As Double = -1
        Dim IDXDxx As Integer = -1
        Dim EI_DX As Double = -1
        Dim EI_DXX As Double = -1
        Dim fSh_DX As Double = -1
        Dim fSh_DXX As Double = -1

        ' Comparisons are strict, so on ties the earliest stage wins. Stage numbers written to the
        ' table are zero-based list indices.
        For I = 0 To ST.Count - 1
            If ST(I).FS_BasalIsCalculated = True Then
                ' Stages with FS_BasalIsCalculated false are skipped. An FS at or above the 1e10
                ' seed is never picked. Example: FS 1.8 at stage 0 and 1.4 at stage 1 gives FSmin
                ' 1.4 and row 0 reads "@ stage 1", 1.4.
                If ST(I).FS_BasalStability < FSmin Then
                    IDXfs = I
                    FSmin = ST(I).FS_BasalStability

                End If
            End If
            If ST(I).Clough_IsCalculated = True Then
                ' DXmax starts at 0, so only a positive DX_Clough is picked. Stiffness and
                ' FS_Clouph are taken from that same stage.
                If ST(I).DX_Clough > DXmax Then
                    IDXDx = I
                    DXmax = ST(I).DX_Clough
                    EI_DX = ST(I).EI_Stiff
                    fSh_DX = ST(I).FS_Clouph
                End If
                ' This maximum is tracked on its own, so it may come from a different stage than
                ' DX_Clough. Its seed of -1 lets a zero value be picked.
                If ST(I).DX_CloughP > DXXmax Then
                    IDXDxx = I
                    DXXmax = ST(I).DX_CloughP
                    EI_DXX = ST(I).EI_Stiff
                    fSh_DXX = ST(I).FS_Clouph
                End If
            End If
        Next
        ' Column 0 holds the label, column 1 the "@" reference and column 2 the value. The leading
        ' digit in each label groups rows 1–3 and 4–6 under their result.
        ReDim TableS(6, 2)
        TableS(0, 0) = "1. FSmin"
        TableS(1, 0) = "2. DxMax (" & MyI.UnitD & ")"
        TableS(2, 0) = "2. Stiffness"
        TableS(3, 0) = "2. FSbasal"
        TableS(4, 0) = "3. Dx/H (%)"
        TableS(5, 0) = "3. Stiffness"
        TableS(6, 0) = "3. FSbasal"
        TableS(1, 1) = "@ stage "
        TableS(2, 1) = "@ DxMax"
        TableS(3, 1) = "@ DxMax"
        TableS(4, 1) = "@ stage "
        TableS(5, 1) = "@ Dx/H max"
        TableS(6, 1) = "@ Dx/H max"
        ' Every value cell is set to "N/C" first. Only found results overwrite it below.
        For I = 0 To TableS.GetUpperBound(0)
            TableS(I, 2) = "N/C"
        Next
        ' Set here rather than with the other column 1 labels. The stage index is appended only if
        ' a minimum was found.
        TableS(0, 1) = "@ stage "
        If Not IDXfs < 0 Then
            TableS(0, 1) &= IDXfs
            TableS(0, 2) = Math.Round(FSmin, 3)

        End If
        If Not IDXDx < 0 Then
            TableS(1, 1) &= IDXDx
            TableS(1, 2) = Math.Round(DXmax, 3)
            ' Stiffness at DxMax is rounded to one decimal. Stiffness at the Dx/H maximum (row 5)
            ' keeps three.
            TableS(2, 2) = Math.Round(EI_DX, 1)
            TableS(3, 2) = Math.Round(fSh_DX, 3)
        End If
        If Not IDXDxx < 0 Then
            TableS(4, 1) &= IDXDxx
            TableS(4, 2) = Math.Round(DXXmax, 3)
            TableS(5, 2) = Math.Round(EI_DXX, 3)
            TableS(6, 2) = Math.Round(fSh_DXX, 3)
        End If

    End Sub

    Partial Public Class SubReport
        Public Const SECTION_TITLE_TOP As Integer = 0
        Public Const SECTION_TITLE_LEFT As Integer = 24
        Public Const SECTION_TITLE_HEIGHT As Integer = 20
        Public Const SECTION_TITLE_WIDTH As Integer = 600
        Public Const SECTION_TITLE_LINE_WIDTH As Integer = 2
        Public Const SECTION_TEXT_LEFT As Integer = 0
        Public Const SECTION_TEXT_HEIGHT As Integer = 14
        Public Const SECTION_TEXT_WIDTH As Integer = 600
        Public Const TABLE_TITLE_TOP As Integer = 0
        Public Const TABLE_TITLE_LEFT As Integer = 16
        Public Const TABLE_TITLE_HEIGHT As Integer = 16
        Public Const TABLE_TITLE_WIDTH As Integer = 500
        Public Const TABLE_TOP As Integer = 0
        Public Const TABLE_LEFT As Integer = 0
        Public Const TABLE_ROW_HEIGHT As Integer = 16
        Public Const TABLE_WIDTH As Integer = 500
        Public Shared SECTION_TITLE_FONT As Font = New Font("Calibri", 14, FontStyle.Bold)
        Public Shared SECTION_TEXT_FONT As Font = New Font("Calibri", 9.5, FontStyle.Regular)
        Public Shared TABLE_TITLE_FONT As Font = New Font("Calibri", 11, FontStyle.Regular)
        Public Shared TABLE_FONT As Font = New Font("Calibri", 8, FontStyle.Regular)
        Public Shared TABLE_FONT2 As Font = New Font("Calibri", 6, FontStyle.Regular)
        Public Shared TABLE_HEAD_BACKCOLOR As Object = Color.LightCyan
        Public Shared TABLE_BACKCOLOR1 As Object = Color.White
        Public Shared TABLE_BACKCOLOR2 As Object = Color.LightCyan

        Public Shared Sub initialize()
        End Sub

        Public Const STRUCTURAL_MATERIAL_STEEL As Integer = 0
        Public Const STRUCTURAL_MATERIAL_CONCRETE As Integer = 1
        Public Const STRUCTURAL_MATERIAL_STEEL_REBAR As Integer = 2
        Public Const STRUCTURAL_MATERIAL_USER_MATERIALS As Integer = 3
        Public Const STRUCTURAL_MATERIAL_WOOD As Integer = 4
        Public Const STRUCTURAL_MATERIAL_COUNT As Integer = 5
        ''' <summary>
        ''' The material type selects a text key offset by 100. For example, type 2 looks up
        ''' "Str102".
        ''' </summary>
        Public Shared Function structuralMaterialString(ByRef mat As MOD_Materials.StructuralMaterial) As String
            Return lstr("Str326") & mat.Name & ": " & lstr("Str327") & lstr("Str" & (100 + mat.Type))
        End Function

        Public Const SHADING_WATER_PRESSURE As Integer = 0
        Public Const SHADING_WATER_HEAD As Integer = 1
        Public Const SHADING_WATER_HEAD_GRID As Integer = 2
        Public Const SHADING_UPLIFT_FT As Integer = 3
        Public Const SHADING_TOTAL_VERTICAL_STRESS As Integer = 4
        Public Const SHADING_EFFECTIVE_VERTICAL_STRESS As Integer = 5

        ''' <summary>
        ''' Draws a title label with a bottom border, then one line per template section in order,
        ''' then a page break. If anything throws, the function returns Nothing instead of a report,
        ''' so callers must check the result.
        ''' </summary>
        Public Shared Function index(ByRef templ As ReportTemplate) As XtraReport
            Try

                Dim rpt As New XtraReportBuilder

                With rpt
                    Dim lbl As XRLabel

                    lbl = .addLine(SECTION_TITLE_LEFT, SECTION_TITLE_WIDTH, lstr(22), SECTION_TITLE_FONT)
                    lbl.Borders = BorderSide.Bottom
                    lbl.BorderWidth = SECTION_TITLE_LINE_WIDTH

                    For I As Integer = 0 To templ.sections.count - 1
                        .addLine(TABLE_TITLE_LEFT, sstr(templ.sections.getSection(I)), TABLE_TITLE_FONT)
                    Next

                    .addPageBreak()

                    Return .getReport
                End With
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

    End Class

End Module
End Namespace
