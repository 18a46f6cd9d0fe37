' Reads soil-change records from delimited text, rescales their values to new units, scans an
' analysis output file to mark which stages converged, and builds per-stage material-change
' commands. String_ToSoilChange moves a caller-owned cursor through the text, and which fields it
' reads depends on the file version. PARATIE_getOutFileMessages writes the per-stage flags into
' the DesignSection and returns a message text. PAR_AddWeakMaterialCommand returns command lines
' only for changes active at the requested stage.
Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' Fields are read in a fixed order, and n is shared with the caller. Each field ends at the
    ''' next DIVS, and n moves past it by its length plus one, which skips a one-character
    ''' separator. For example, with n=0 and text starting "3;7;", nACT gets "3" and n becomes 2,
    ''' then nFIN gets "7" and n becomes 4. If a separator is missing, IndexOf returns -1 and
    ''' Substring throws.
    ''' </summary>
    Public Sub String_ToSoilChange(ByRef SL As SOIL_CHANGE, ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double)

        Dim u As String = ""
        Dim kk As Integer
        kk = e.IndexOf(DIVS, n)
        u = e.Substring(n, kk - n)
        SL.nACT = u : n += u.Length + 1
        kk = e.IndexOf(DIVS, n)
        u = e.Substring(n, kk - n)
        SL.nFIN = u : n += u.Length + 1
        kk = e.IndexOf(DIVS, n)
        u = e.Substring(n, kk - n)
        SL.TYPE = u : n += u.Length + 1
        kk = e.IndexOf(DIVS, n)
        u = e.Substring(n, kk - n)
        SL.VAL = u : n += u.Length + 1
        kk = e.IndexOf(DIVS, n)

        u = e.Substring(n, kk - n)
        SL.Soil_Index = u : n += u.Length + 1

        ' Records older than version 8.154 lack these two fields, so defaults are used and the
        ' cursor does not move.
        If MyVER >= 8.154 Then
            kk = e.IndexOf(DIVS, n)
            u = e.Substring(n, kk - n)
            SL.IsAppliedToLayer = u : n += u.Length + 1
            kk = e.IndexOf(DIVS, n)
            u = e.Substring(n, kk - n)
            SL.nLayer = u : n += u.Length + 1
        Else
            SL.IsAppliedToLayer = False
            SL.nLayer = 1
        End If

        ' VAR ends its line, so the cursor skips the two-character CrLf instead of one separator.
        kk = e.IndexOf(ControlChars.CrLf, n)
        u = e.Substring(n, kk - n)
        SL.VAR = u : n += u.Length + 2

        ' From version 11.01, AppliedWall is read from the following line.
        If MyVER >= 11.01 Then
            kk = e.IndexOf(ControlChars.CrLf, n)
            u = e.Substring(n, kk - n)
            SL.AppliedWall = u : n += u.Length + 2
        Else
            SL.AppliedWall = 0
        End If

    End Sub


    ''' <summary>
    ''' The VAR code chooses the conversion factor. VAR 10 uses Utemp.S divided by Utemp.L, so with
    ''' S=2 and L=4 the value is halved. A VAR outside 0 to 13 leaves kk at zero, which sets VAL to
    ''' 0.
    ''' </summary>
    Public Sub ModifyUnits_SoilChange(ByRef S As SOIL_CHANGE, ByVal Utemp As UnitConversion, ByVal DoRound As Boolean)

        Dim kk As Double
        Select Case S.VAR
            Case 0
                kk = Utemp.g
            Case 1
                kk = Utemp.g
            Case 2
                kk = Utemp.g
            Case 3
                kk = Utemp.S
            Case 4
                kk = 1.0#
            Case 5
                kk = 1.0#
            Case 6
                kk = 1.0#
            Case 7
                kk = 1.0#
            Case 8
                kk = Utemp.S
            Case 9
                kk = Utemp.S
            Case 10
                kk = Utemp.S / Utemp.L
            Case 11
                kk = 1.0#
            Case 12
                kk = 1.0#
            Case 13
                kk = Utemp.L
        End Select
        S.VAL *= kk
        ' Rounding to six decimals trims floating-point residue left by the multiplication.
        If DoRound Then S.VAL = Math.Round(S.VAL, 6)

    End Sub


    Public Function PARATIE_getOutFileMessages(ByRef MyFileToOpen As String, ByRef DS As DesignSection, ByRef PassToDScalcStateB As Boolean, ByRef IsJOUfileB As Boolean) As String

        Dim w As String = ""
        Dim v As String = ""
        Dim vv As String = ""
        Dim i, k1, k2, k3, StageCounter As Integer
        Dim JustOneStageB As Boolean

        Try

            ' An empty read jumps to the end, which returns the fallback message.
            w = FileToString(MyFileToOpen, 19)
            If w = "" Then GoTo TheEnd

            If IsJOUfileB Then
                w += ControlChars.CrLf
            Else
                ' For non-JOU files, vv holds the text after the first line that follows the last
                ' form feed, minus the final character. k1 marks where the stage scan starts. JOU
                ' files start scanning at 0 and get a trailing CrLf so their last line can be
                ' found.
                k1 = w.LastIndexOf(vbFormFeed) : k1 = w.IndexOf(ControlChars.CrLf, k1 + 1) : k2 = k1 + 2
                k3 = w.Length
                vv = w.Substring(k2, k3 - k2 - 1)
            End If

        Catch ex As Exception

        End Try

        ' Without this flag, only the message is returned and no stage state changes.
        If PassToDScalcStateB = False Then GoTo TheEnd

        'set calculation status   
        JustOneStageB = False

        Try

            i = k1
            ' Skips 15 header lines, or 9 for JOU files, before the stage lines.
            k3 = 14 : If IsJOUfileB = True Then k3 = 8
            For k2 = 0 To k3  'pass empty lines
                k1 = w.IndexOf(ControlChars.CrLf, i) : i = k1 + 1
            Next

            StageCounter = DS.GetNumberOfStages

            ' The loop runs to StageCounter inclusive, so StageCounter+1 stages are reset before
            ' any is set.
            For k2 = 0 To StageCounter : DS.Staging(0).S(k2).SpringIsCalculated = False
                If DS.UseRightWall Then DS.Staging(1).S(k2).SpringIsCalculated = False
            Next

            For k2 = 0 To StageCounter

                ' JustOneStageB is False here, so v takes the three characters after the next
                ' colon and is compared with "YES".
                k1 = w.IndexOf(":", i) : If JustOneStageB Then v = w.Substring(k1 + 1, 2) Else v = w.Substring(k1 + 1, 3)
                If v = " pa" Or v = "  J" Then v = " Model collapses, please perform intergrity check"

                ' Moves i to the next line so the following stage reads its own colon.
                k1 = w.IndexOf(ControlChars.CrLf, i) : i = k1 + 1

                If JustOneStageB Then

                    If v = "SI" Then
                        DS.Staging(0).S(k2).SpringIsCalculated = True
                    Else
                        DS.Staging(0).S(k2).SpringIsCalculated = False
                        DS.Staging(0).S(k2).IsCalculated = False
                        If DS.UseRightWall Then DS.Staging(1).S(k2).IsCalculated = False
                    End If

                Else

                    ' Any answer other than "YES" also clears IsCalculated on both walls.
                    If v = "YES" Then
                        DS.Staging(0).S(k2).SpringIsCalculated = True
                    Else
                        DS.Staging(0).S(k2).SpringIsCalculated = False
                        DS.Staging(0).S(k2).IsCalculated = False
                        If DS.UseRightWall Then DS.Staging(1).S(k2).IsCalculated = False
                    End If

                End If

                ' The right wall always mirrors the left wall's spring state.
                If DS.UseRightWall Then DS.Staging(1).S(k2).SpringIsCalculated = DS.Staging(0).S(k2).SpringIsCalculated

                ' Only JOU files get one convergence line per stage. An exception ends the loop
                ' quietly and keeps the flags set so far.
                If IsJOUfileB Then vv += "NL Analysis Stage " & k2 & " converged: " & v & ControlChars.CrLf

            Next

        Catch ex As Exception

        End Try

TheEnd:
        If vv = "" Then vv = "NL output data could not be retrieved." + ControlChars.CrLf Else vv += ControlChars.CrLf

        Return vv

    End Function


    Public Function PAR_AddWeakMaterialCommand(ByRef MyN As Integer, ByRef MSS() As String, ByRef MCS() As String, ByRef MRS() As String, ByRef MUS() As String, _
                                     ByVal MCHANGE As List(Of MaterialChange), ByRef MyI As ProjectInformation) As String

        Dim i, j, m As Integer
        Dim IsChanged As Boolean = False
        Dim strName As String = ""
        Dim v As String = ""
        Dim w As String

        w = ""

        Try

            For i = 0 To MCHANGE.Count - 1
                ' Skips changes that belong to other stages.
                If MCHANGE(i).ActStage <> MyN Then Continue For

                j = MCHANGE(i).MatIndex

                IsChanged = True
                v = MCHANGE(i).Enew * MyI.ConvE

                Select Case MCHANGE(i).MatType

                    Case MaterialTypeENUM.MatS
                        m = MSS.GetUpperBound(0)
                        ' An out-of-range index skips the line, but IsChanged is already True, so
                        ' the header can appear with no commands.
                        If j > m Then Continue For

                        strName = MSS(j)

                    Case MaterialTypeENUM.MatC
                        m = MCS.GetUpperBound(0)
                        If j > m Then Continue For

                        strName = MCS(j)

                    Case MaterialTypeENUM.MatR
                        m = MRS.GetUpperBound(0)
                        If j > m Then Continue For

                        strName = MRS(j)

                    Case MaterialTypeENUM.MatU
                        m = MUS.GetUpperBound(0)
                        If j > m Then Continue For

                        strName = MUS(j)

                End Select

                w += "weak material " + strName + " " + v + ControlChars.CrLf

            Next

        Catch ex As Exception

            ' Any exception discards the result and makes the function return Nothing.
            IsChanged = False

        End Try

        If IsChanged Then
            w = "*Specify material changes for this stage" + ControlChars.CrLf + w
            Return w
        End If

        ' Nothing means no change matched stage MyN.
        Return Nothing

    End Function

End Module
End Namespace
