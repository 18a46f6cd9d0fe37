' Moves soil code factor data between the DGR grid and other forms: a tab-separated text file, a
' list of General_SoilCode objects, or a single General_SoilCode filled from one grid row. It also
' copies a per-design-section code choice from DGV_DSuserNew into every wall and stage of each
' DesignSection. Every method reads cells by fixed column index, so the column order of DGR is the
' contract they all rely on. The file writer reads columns 0 to 41, while the two fillers read
' columns 0 to 50 and map each column to the same field. Each method catches all exceptions. Only
' the file writer reports the error, so a failing cell in the other methods ends the work at that
' row, and earlier rows keep their new values.
Namespace DEEPEX2014
Partial Public Class FRM_SoilCodeSummary
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the whole file text in memory: a heading line, then one line per DGR row. The file is
    ''' opened and written only after every row has been read.
    ''' </summary>
    Private Sub SaveExternalUserCodes(ByVal FileLocation1 As String)

        Try


            Dim i As Integer
            Dim c As String
            Dim j As Integer
            Dim a1 As String
            Dim a2 As String
            ' b1, b18, b19 and b22 are Integer, so the implicit conversion from the cell rounds
            ' ties to even. A cell holding 2.5 is written as 2 and 3.5 as 4, while the Double
            ' values keep their decimals.
            Dim b1 As Integer
            Dim b2 As Double
            Dim b3 As Double
            Dim b4 As Double
            Dim b5 As Double
            Dim b6 As Double
            Dim b7 As Double
            Dim b8 As Double
            Dim b9 As Double
            Dim b10 As Double
            Dim gsg As Double
            Dim b11 As Double
            Dim b12 As Double
            Dim b13 As Double
            Dim b14 As Double
            Dim b15 As Double
            Dim b16 As Double
            Dim b17 As Double
            Dim b18 As Integer
            Dim b19 As Integer
            Dim b22 As Integer
            Dim b23 As Double
            Dim QSKiN As Double
            Dim QskinNails As Double
            Dim b12P As Double

            Dim FR_NAIL As Double
            Dim C_NAIL As Double
            Dim SU_NAIL As Double


            Dim fg2 As Double
            Dim fg3 As Double
            Dim fg4 As Double
            Dim fg5 As Double
            Dim fg6 As Double
            Dim fg7 As Double


            Dim idx1 As Double
            Dim idx2 As Double
            Dim idx3 As Double

            Dim idx12 As Double
            Dim DoNotUseNetWaterMethod As Double
            Dim F_Bearing As Double

            ' The heading starts with an apostrophe and separates its names partly with tabs and
            ' partly with spaces. It therefore does not split into the same columns as the data
            ' rows below it.
            c = "'CODE" + vbTab + "CASE" + "    " + "SLS" + "    " + "FR" + vbTab + "c'" + vbTab + "Su" + vbTab +
                "Wall LoadT" + vbTab + "LoadP" + vbTab + "AnchT" + vbTab + "AnchP   " + "EQ  " + "FgDstab " + "FgStab  " + "FearthRes   " + "FdrEarth " + "FdriveWater " + "FresWater  " + "FHYDstab    " +
                "FHYDdstab   " + "MultInParatie   " + "UseFwallSTR " + "Use_F_Qskin " + "FS_Qskin "
            c = c + " QskinNails  " + "F_PL  " + "FRnailM   " + "CnailM   " + "SuNailM  " + "USE_FSTR_NAILS " + "FS_STR_NAILS " + "'LINE IGNORED " + vbNewLine

            ' With an empty grid, j is -1, the loop does not run, and only the heading is written.
            j = DGR.Rows.Count - 1
            For i = 0 To j

                ' Columns 0 and 1 are taken as text and the rest are converted implicitly. An
                ' empty or non-numeric cell throws here, the Catch shows its message, and no file
                ' is written.
                a1 = DGR(0, i).Value
                a2 = DGR(1, i).Value
                b1 = DGR(2, i).Value
                b2 = DGR(3, i).Value
                b3 = DGR(4, i).Value
                b4 = DGR(5, i).Value
                b5 = DGR(6, i).Value
                b6 = DGR(7, i).Value
                b7 = DGR(8, i).Value
                b8 = DGR(9, i).Value
                b9 = DGR(10, i).Value
                b10 = DGR(11, i).Value
                gsg = DGR(12, i).Value 'F_gDSTAB
                b11 = DGR(13, i).Value 'F_gSTAB
                b12 = DGR(14, i).Value
                b13 = DGR(15, i).Value
                b14 = DGR(16, i).Value
                b15 = DGR(17, i).Value
                b16 = DGR(18, i).Value
                b17 = DGR(19, i).Value
                b18 = DGR(20, i).Value
                b19 = DGR(21, i).Value
                b22 = DGR(22, i).Value
                b23 = DGR(23, i).Value
                QSKiN = (DGR(24, i).Value)
                QskinNails = (DGR(25, i).Value)
                b12P = (DGR(26, i).Value)

                FR_NAIL = (DGR(27, i).Value)
                C_NAIL = (DGR(28, i).Value)
                SU_NAIL = (DGR(29, i).Value)
                idx12 = (DGR(30, i).Value)
                idx1 = (DGR(31, i).Value)
                idx2 = (DGR(32, i).Value)
                fg2 = (DGR(33, i).Value)
                fg3 = (DGR(34, i).Value)
                idx3 = (DGR(35, i).Value)
                fg4 = (DGR(36, i).Value)
                fg5 = (DGR(37, i).Value)
                fg6 = (DGR(38, i).Value)
                fg7 = (DGR(39, i).Value)
                DoNotUseNetWaterMethod = (DGR(40, i).Value)
                F_Bearing = (DGR(41, i).Value)


                ' CStr formats with the current culture, so the decimal separator follows the
                ' system settings; 1.5 may come out as "1,5". Each data line holds 42
                ' tab-separated fields and ends with a newline.
                c = c + a1 + vbTab + a2 + vbTab + CStr(b1) + vbTab + CStr(b2) + vbTab + CStr(b3) + vbTab + CStr(b4) + vbTab + CStr(b5) + vbTab + CStr(b6) + vbTab
                c = c + CStr(b7) + vbTab + CStr(b8) + vbTab + CStr(b9) + vbTab + CStr(b10) + vbTab + CStr(gsg) + vbTab + CStr(b11) + vbTab + CStr(b12) + vbTab
                c = c + CStr(b13) + vbTab + CStr(b14) + vbTab + CStr(b15) + vbTab + CStr(b16) + vbTab + CStr(b17) + vbTab + CStr(b18) + vbTab + CStr(b19) + vbTab
                c = c + CStr(b22) + vbTab + CStr(b23) + vbTab
                c = c + CStr(QSKiN) + vbTab + CStr(QskinNails) + vbTab + CStr(b12P) + vbTab + CStr(FR_NAIL) + vbTab + CStr(C_NAIL) + vbTab + CStr(SU_NAIL) + vbTab + CStr(idx12) + vbTab
                c = c + CStr(idx1) + vbTab + CStr(idx2) + vbTab + CStr(fg2) + vbTab + CStr(fg3) + vbTab + CStr(idx3) + vbTab
                c = c + CStr(fg4) + vbTab + CStr(fg5) + vbTab + CStr(fg6) + vbTab + CStr(fg7) + vbTab + CStr(DoNotUseNetWaterMethod) + vbTab + CStr(F_Bearing) + vbNewLine


            Next

            ' OpenMode.Output creates the file or overwrites an existing one. File number 6 is
            ' fixed, so opening fails if that number is already open elsewhere at this moment.
            FileOpen(6, FileLocation1, OpenMode.Output)

            ' PrintLine adds its own line end after c, which already ends with vbNewLine, so the
            ' file finishes with an empty line.
            PrintLine(6, c)

            FileClose(6)
        Catch ex As Exception
            MsgBox(ex.Message)

        End Try


    End Sub
    ''' <summary>
    ''' For each design section k, reads row k of DGV_DSuserNew into one MultCodeUse. That choice
    ''' then becomes the only multiple-code entry of every stage in every wall of that section.
    ''' </summary>
    Private Sub GetUserMultipleCodes(ByRef DS() As MOD_DesignSectionClass.DesignSection,
                               ByRef SL() As MOD_SoilCodes.General_SoilCode)
        Dim NOL As Integer
        NOL = DGR.Rows.Count - 1

        Try
            Dim row As Integer
            ' k is both the DS index and the DGV_DSuserNew row. If the grid has fewer rows than DS
            ' has entries, the exception ends the loop, and the remaining sections keep their
            ' previous codes.
            Dim nDS As Integer = DS.GetUpperBound(0)
            For k As Integer = 0 To nDS

                Dim US As New MOD_StageClass.MultCodeUse
                ' Only the exact text "1" switches the code on; this is the only place UseCode is
                ' set. An empty cell (Nothing) throws on ToString.
                If DGV_DSuserNew(0, k).Value.ToString = "1" Then
                    US.UseCode = True
                End If
                ' IndexOf gives -1 when the cell text is not one of the COL_UseList items.
                US.UserCodeIndex = COL_UseList.Items.IndexOf(CStr(DGV_DSuserNew(1, k).Value.ToString))

                Dim ih As Integer = DS(k).GetNumberOfWalls
                ' GetNumberOfWalls and GetNumberOfStages are used as inclusive upper bounds, not
                ' as counts.
                For i1 = 0 To ih
                    Dim nStagesC As Integer = DS(k).GetNumberOfStages
                    For row = 0 To nStagesC
                        ' Clearing before adding leaves each stage with exactly one MultCode
                        ' entry. UseMultipleCodes is kept equal to that entry's switch.
                        DS(k).Staging(i1).S(row).MultCode.Clear()
                        DS(k).Staging(i1).S(row).MultCode.Add(US)
                        DS(k).Staging(i1).S(row).UseMultipleCodes = US.UseCode
                    Next
                Next

            Next
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Makes SL match DGR row for row: it first trims or grows the list to the grid's row count,
    ''' then overwrites S(0) of each element from its row.
    ''' </summary>
    Private Sub GetUserMultipleCodesOnly(ByRef SL As List(Of MOD_SoilCodes.General_SoilCode))
        Dim row As Integer
        Dim NOL As Integer
        NOL = DGR.Rows.Count - 1

        Try
            ' Extra elements are removed from the end backwards, so the indexes still to be
            ' removed stay valid. For example, with 5 elements and 3 grid rows (NOL = 2), indexes
            ' 4 and then 3 are removed.
            If SL.Count - 1 > NOL Then
                For i1 = SL.Count - 1 To NOL + 1 Step -1
                    SL.RemoveAt(i1)

                Next
            End If
            For row = 0 To NOL
                ' With 2 elements and 4 grid rows, rows 2 and 3 each append a new
                ' General_SoilCode(0) before being filled.
                If row > SL.Count - 1 Then
                    SL.Add(New MOD_SoilCodes.General_SoilCode(0))
                End If
                ' A Nothing slot inside the list is replaced, so the S(0) writes below always have
                ' an object.
                If SL(row) Is Nothing Then
                    SL(row) = New MOD_SoilCodes.General_SoilCode(0)
                End If
                SL(row).Name = CStr(DGR(0, row).Value)
                ' Only the first sub-code S(0) is written; any other entries of S are left as they
                ' were.
                SL(row).S(0).Name = CStr(DGR(1, row).Value)
                ' This is a late-bound comparison with the number 1, unlike columns 20 and 21,
                ' which compare their text with "1".
                If DGR(2, row).Value = 1 Then
                    SL(row).S(0).IsService = True
                Else
                    SL(row).S(0).IsService = False
                End If
                SL(row).S(0).F_Fr = CDbl(DGR(3, row).Value)
                SL(row).S(0).F_C = CDbl(DGR(4, row).Value)
                SL(row).S(0).F_Su = CDbl(DGR(5, row).Value)

                SL(row).S(0).F_Wall = CDbl(DGR(6, row).Value)
                SL(row).S(0).F_LV = CDbl(DGR(7, row).Value)
                SL(row).S(0).F_LP = CDbl(DGR(8, row).Value)
                SL(row).S(0).F_ANCH_T = CDbl(DGR(9, row).Value)
                SL(row).S(0).F_ANCH_P = CDbl(DGR(10, row).Value)
                SL(row).S(0).F_EQ = CDbl(DGR(11, row).Value)

                SL(row).S(0).F_gDSTAB = CDbl(DGR(12, row).Value)
                SL(row).S(0).F_gSTAB = CDbl(DGR(13, row).Value)
                SL(row).S(0).F_RES = CDbl(DGR(14, row).Value)
                SL(row).S(0).F_DriveEarth = CDbl(DGR(15, row).Value)
                SL(row).S(0).F_WaterDR = CDbl(DGR(16, row).Value)
                SL(row).S(0).F_WaterRES = CDbl(DGR(17, row).Value)
                SL(row).S(0).F_HYDgSTAB = CDbl(DGR(18, row).Value)
                SL(row).S(0).F_HYDgDST = CDbl(DGR(19, row).Value)

                If DGR(20, row).Value.ToString = "1" Then
                    SL(row).S(0).UseGlobalMultiplierInParatie = True
                Else
                    SL(row).S(0).UseGlobalMultiplierInParatie = False

                End If

                If DGR(21, row).Value.ToString = "1" Then
                    SL(row).S(0).UseWallFS = True
                Else
                    SL(row).S(0).UseWallFS = False

                End If

                ' The sense is inverted: a "0" in column 22 allows the user geotechnical factors,
                ' and any other text disallows them.
                If DGR(22, row).Value.ToString = "0" Then
                    SL(row).S(0).AllowFSgeoUSER = True
                Else
                    SL(row).S(0).AllowFSgeoUSER = False
                End If

                SL(row).S(0).F_Qskin = CDbl(DGR(23, row).Value)
                SL(row).S(0).F_QskinNails = CDbl(DGR(24, row).Value)
                SL(row).S(0).F_PL = CDbl(DGR(25, row).Value)
                SL(row).S(0).F_FrNailM = CDbl(DGR(26, row).Value)
                SL(row).S(0).F_CnailM = CDbl(DGR(27, row).Value)
                SL(row).S(0).F_SuNailM = CDbl(DGR(28, row).Value)
                ' CBool accepts a boolean cell value, or text or numbers that VB can convert; an
                ' empty string throws.
                SL(row).S(0).UseFS_STR_Nails = CBool(DGR(29, row).Value)
                SL(row).S(0).FS_STR_NAILS = CDbl(DGR(30, row).Value)
                SL(row).S(0).DivideRatEnd = CBool(DGR(31, row).Value)
                SL(row).S(0).UseFS_STR_SoinNailFacing = CBool(DGR(32, row).Value)
                SL(row).S(0).FS_STR_SoilNailFacing = CDbl(DGR(33, row).Value)
                SL(row).S(0).FS_STR_SoilNailFacingPermanent = CDbl(DGR(34, row).Value)
                SL(row).S(0).UseSoilReinf_FS = CBool(DGR(35, row).Value)
                SL(row).S(0).FS_SteelStrip_Static = CDbl(DGR(36, row).Value)
                SL(row).S(0).FS_SteelStrip_Eq = CDbl(DGR(37, row).Value)
                SL(row).S(0).FS_SteelGrid_Static = CDbl(DGR(38, row).Value)
                SL(row).S(0).FS_SteelGrid_Eq = CDbl(DGR(39, row).Value)
                SL(row).S(0).FS_Geosynthetics_Static = CDbl(DGR(40, row).Value)
                SL(row).S(0).FS_Geosynthetics_Eq = CDbl(DGR(41, row).Value)
                ' Any text other than "0", including an empty string, sets DoNotUseNetWaterMethod
                ' to True.
                If DGR(42, row).Value.ToString = "0" Then
                    SL(row).S(0).DoNotUseNetWaterMethod = False
                Else
                    SL(row).S(0).DoNotUseNetWaterMethod = True
                End If
                SL(row).S(0).F_Bearing = CDbl(DGR(43, row).Value)
                SL(row).S(0).F_Sliding = CDbl(DGR(44, row).Value)
                SL(row).S(0).F_LVfavor = CDbl(DGR(45, row).Value)
                SL(row).S(0).F_LPfavor = CDbl(DGR(46, row).Value)
                ' The cell value is compared with the string "0", so a numeric 0 and the text "0"
                ' both give False.
                If DGR(47, row).Value = "0" Then
                    SL(row).S(0).UseSoilReinf_FS_GEO = False
                Else
                    SL(row).S(0).UseSoilReinf_FS_GEO = True
                End If
                SL(row).S(0).FS_SoilReinforcementGeo = CDbl(DGR(48, row).Value)
                SL(row).S(0).FS_SoilReinforcementGeo_EQ = CDbl(DGR(49, row).Value)
                SL(row).S(0).F_BearingMSE = CDbl(DGR(50, row).Value)


            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Fills one General_SoilCode from grid row i, using the same column mapping as
    ''' GetUserMultipleCodesOnly. i is only read.
    ''' </summary>
    Private Sub GetUserMultipleCodeOnlyFromLine(ByRef SL As MOD_SoilCodes.General_SoilCode, ByRef i As Integer)

        Try
            ' SL is ByRef, so the new object created for a Nothing argument becomes visible to the
            ' caller.
            If SL Is Nothing Then
                SL = New MOD_SoilCodes.General_SoilCode(0)
            End If
            SL.Name = CStr(DGR(0, i).Value)
            SL.S(0).Name = CStr(DGR(1, i).Value)
            If DGR(2, i).Value = 1 Then
                SL.S(0).IsService = True
            Else
                SL.S(0).IsService = False
            End If
            SL.S(0).F_Fr = CDbl(DGR(3, i).Value)
            SL.S(0).F_C = CDbl(DGR(4, i).Value)
            SL.S(0).F_Su = CDbl(DGR(5, i).Value)

            SL.S(0).F_Wall = CDbl(DGR(6, i).Value)
            SL.S(0).F_LV = CDbl(DGR(7, i).Value)
            SL.S(0).F_LP = CDbl(DGR(8, i).Value)
            SL.S(0).F_ANCH_T = CDbl(DGR(9, i).Value)
            SL.S(0).F_ANCH_P = CDbl(DGR(10, i).Value)
            SL.S(0).F_EQ = CDbl(DGR(11, i).Value)

            SL.S(0).F_gDSTAB = CDbl(DGR(12, i).Value)
            SL.S(0).F_gSTAB = CDbl(DGR(13, i).Value)
            SL.S(0).F_RES = CDbl(DGR(14, i).Value)
            SL.S(0).F_DriveEarth = CDbl(DGR(15, i).Value)
            SL.S(0).F_WaterDR = CDbl(DGR(16, i).Value)
            SL.S(0).F_WaterRES = CDbl(DGR(17, i).Value)
            SL.S(0).F_HYDgSTAB = CDbl(DGR(18, i).Value)
            SL.S(0).F_HYDgDST = CDbl(DGR(19, i).Value)

            If DGR(20, i).Value.ToString = "1" Then
                SL.S(0).UseGlobalMultiplierInParatie = True
            Else
                SL.S(0).UseGlobalMultiplierInParatie = False

            End If

            If DGR(21, i).Value.ToString = "1" Then
                SL.S(0).UseWallFS = True
            Else
                SL.S(0).UseWallFS = False

            End If

            If DGR(22, i).Value.ToString = "0" Then
                SL.S(0).AllowFSgeoUSER = True
            Else
                SL.S(0).AllowFSgeoUSER = False
            End If

            SL.S(0).F_Qskin = CDbl(DGR(23, i).Value)
            SL.S(0).F_QskinNails = CDbl(DGR(24, i).Value)
            SL.S(0).F_PL = CDbl(DGR(25, i).Value)
            SL.S(0).F_FrNailM = CDbl(DGR(26, i).Value)
            SL.S(0).F_CnailM = CDbl(DGR(27, i).Value)
            SL.S(0).F_SuNailM = CDbl(DGR(28, i).Value)
            ' Column 29 is assigned through implicit conversion here, whereas the list version
            ' uses CBool; both give the same Boolean for the same cell value.
            SL.S(0).UseFS_STR_Nails = DGR(29, i).Value
            SL.S(0).FS_STR_NAILS = CDbl(DGR(30, i).Value)
            SL.S(0).DivideRatEnd = CBool(DGR(31, i).Value)
            SL.S(0).UseFS_STR_SoinNailFacing = CBool(DGR(32, i).Value)


            SL.S(0).FS_STR_SoilNailFacing = CDbl(DGR(33, i).Value)
            SL.S(0).FS_STR_SoilNailFacingPermanent = CDbl(DGR(34, i).Value)
            SL.S(0).UseSoilReinf_FS = CBool(DGR(35, i).Value)
            SL.S(0).FS_SteelStrip_Static = CDbl(DGR(36, i).Value)
            SL.S(0).FS_SteelStrip_Eq = CDbl(DGR(37, i).Value)
            SL.S(0).FS_SteelGrid_Static = CDbl(DGR(38, i).Value)
            SL.S(0).FS_SteelGrid_Eq = CDbl(DGR(39, i).Value)
            SL.S(0).FS_Geosynthetics_Static = CDbl(DGR(40, i).Value)
            SL.S(0).FS_Geosynthetics_Eq = CDbl(DGR(41, i).Value)
            If DGR(42, i).Value.ToString = "0" Then
                SL.S(0).DoNotUseNetWaterMethod = False
            Else
                SL.S(0).DoNotUseNetWaterMethod = True
            End If
            SL.S(0).F_Bearing = CDbl(DGR(43, i).Value)
            SL.S(0).F_Sliding = CDbl(DGR(44, i).Value)
            SL.S(0).F_LVfavor = CDbl(DGR(45, i).Value)
            SL.S(0).F_LPfavor = CDbl(DGR(46, i).Value)
            ' As in the list version, every value except "0" turns the geotechnical reinforcement
            ' factors on.
            If DGR(47, i).Value = "0" Then
                SL.S(0).UseSoilReinf_FS_GEO = False
            Else
                SL.S(0).UseSoilReinf_FS_GEO = True
            End If
            SL.S(0).FS_SoilReinforcementGeo = CDbl(DGR(48, i).Value)
            SL.S(0).FS_SoilReinforcementGeo_EQ = CDbl(DGR(49, i).Value)
            SL.S(0).F_BearingMSE = CDbl(DGR(50, i).Value)

        Catch ex As Exception

        End Try

    End Sub

End Class
End Namespace
