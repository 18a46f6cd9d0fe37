' Combines per-run wale beam results into global maxima, builds string tables of results for
' display, fills a DataGridView, converts stored input units, and writes and reads wale beams as
' XML. The result tables are two-dimensional string arrays whose first index is the column and
' whose second index is the row. Row 0 holds the headers and each later row holds one stage or one
' wale. GenerateGrid calls CreateResultsTable and copies that layout into the grid. WriteToList
' calls WriteToXML once per beam, and ReadXMLList builds a new beam from each "WaleBeam" node
' through that beam's ReadXML.
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_WaleBeams

    Partial Public Class WaleBeam

        'Concrete beam only


        Sub SetGlobalEnvelope(ByRef W1 As List(Of WaleBeam), ByRef W2 As List(Of WaleBeam))
            ' W2 is indexed with the same i as W1, so its entries must line up with W1 by
            ' position. Any exception ends the loop silently, and the Global fields of entries
            ' already processed keep their updated values.
            If W1.Count = 0 Then Exit Sub
            Try
                For i = 0 To W1.Count - 1
                    ' Math.Max keeps the larger of the stored global value and this run's value.
                    ' For example, a stored 0.80 and a current 0.95 give 0.95; a stored 0.95 and a
                    ' current 0.80 leave 0.95.
                    W1(i).StressCheckmaxGlobal = Math.Max(W1(i).StressCheckmaxGlobal, W2(i).StressCheckmax)
                    W1(i).StressCheckMmaxGlobal = Math.Max(W1(i).StressCheckMmaxGlobal, W2(i).StressCheckMmax)
                    W1(i).StressCheckVmaxGlobal = Math.Max(W1(i).StressCheckVmaxGlobal, W2(i).StressCheckVmax)

                    ' Force and moment maxima are compared as signed values, so a stored -5 is
                    ' replaced by a current 3, while a current -8 never replaces a stored 3.
                    W1(i).PmaxGlobal = Math.Max(W1(i).PmaxGlobal, W2(i).Pmax)
                    W1(i).MxxMaxGlobal = Math.Max(W1(i).MxxMaxGlobal, W2(i).MxxMax)
                    W1(i).VxxMaxGlobal = Math.Max(W1(i).VxxMaxGlobal, W2(i).VxxMax)
                    W1(i).MyyMaxGlobal = Math.Max(W1(i).MyyMaxGlobal, W2(i).MyyMax)
                    W1(i).VyyMaxGlobal = Math.Max(W1(i).VyyMaxGlobal, W2(i).VyyMax)
                Next
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' S is re-dimensioned inside the method, so the caller gets a new array through ByRef.
        ''' Column 0 holds the stage label, and row ii+1 holds stage ii. For example, if IsActive
        ''' runs from 0 to 3, then iu is 3, S becomes (12,4) in the 13-column layout, and rows 1 to
        ''' 4 hold stages 0 to 3.
        ''' </summary>
        Sub CreateResultsTable(ByRef S(,) As String, ByRef WLS As List(Of WaleSection), ByRef MyI As ProjectInformation)
            ' Me.Index selects this beam's entry in WLS, so it must be a valid index there.
            Dim ind As Integer = Me.Index
            Dim iu As Integer = Me.IsActive.GetUpperBound(0)
            Dim ii As Integer
            Dim ir As Integer
            ' Unit strings are appended to the headers as given, without parentheses, unlike the
            ' all-wales table.
            Dim strF As String = MyI.UnitF
            Dim strM As String = MyI.UnitM
            Dim strL As String = MyI.UnitL

            ' WalerSectionType chooses the layout, and for type 0 the section's own Type chooses
            ' again. For any value not listed here, S is not re-dimensioned or filled and stays as
            ' passed in.
            Select Case Me.WalerSectionType
                Case 0
                    Select Case WLS(ind).Type
                        Case 0
                            ' There are 13 columns: the stage label, nine load and check values,
                            ' and three capacities.
                            ReDim S(12, iu + 1)
                            S(0, 0) = "Stage"
                            S(1, 0) = " Paxial " & strF
                            S(2, 0) = "MspanXX " & strM
                            S(3, 0) = "MsupXX " & strM
                            S(4, 0) = "MspanYY " & strM
                            S(5, 0) = "MsupYY " & strM
                            S(6, 0) = "Vxx " & strF
                            S(7, 0) = "Vyy " & strF
                            S(8, 0) = "Lunbraced " & strL
                            S(9, 0) = "Stress Check "
                            S(10, 0) = " Pcap " & strF
                            S(11, 0) = " Mxcap " & strM
                            S(12, 0) = " Mycap " & strM
                            For ii = 0 To iu
                                ir = ii + 1
                                S(0, ir) = "Stage: " & ii
                                ' An inactive stage keeps its label but gets "N/A" in every value
                                ' column, so the table has the same number of rows whatever the
                                ' activity.
                                If Me.IsActive(ii) = True Then
                                    ' Math.Round returns a Double that is converted to text on
                                    ' assignment. Forces and moments use the project's digit
                                    ' counts, while shears, length and stress ratio always use 3
                                    ' decimals.
                                    S(1, ir) = Math.Round(Me.P(ii), MyI.RoundF)
                                    S(2, ir) = Math.Round(Me.Mxx(ii), MyI.RoundM)
                                    S(3, ir) = Math.Round(Me.MxLLsup(ii), MyI.RoundM)
                                    S(4, ir) = Math.Round(Me.Myy(ii), MyI.RoundM)
                                    S(5, ir) = Math.Round(Me.MyLLsup(ii), MyI.RoundM)
                                    S(6, ir) = Math.Round(Me.Vxx(ii), 3)
                                    S(7, ir) = Math.Round(Me.Vyy(ii), 3)
                                    ' LunbracedY is one value for the beam and is repeated in
                                    ' every active stage row.
                                    S(8, ir) = Math.Round(Me.LunbracedY, 3)
                                    S(9, ir) = Math.Round(Me.StressCheck(ii), 3)
                                    S(10, ir) = Math.Round(Me.PULT(ii), MyI.RoundM)
                                    S(11, ir) = Math.Round(Me.MxULT(ii), MyI.RoundM)
                                    S(12, ir) = Math.Round(Me.MyULT(ii), MyI.RoundM)
                                Else
                                    S(1, ir) = "N/A"
                                    S(2, ir) = "N/A"
                                    S(3, ir) = "N/A"
                                    S(4, ir) = "N/A"
                                    S(5, ir) = "N/A"
                                    S(6, ir) = "N/A"
                                    S(7, ir) = "N/A"
                                    S(8, ir) = "N/A"
                                    S(9, ir) = "N/A"
                                    S(10, ir) = "N/A"
                                    S(11, ir) = "N/A"
                                    S(12, ir) = "N/A"
                                End If
                            Next
                        Case 1
                            ' This layout has 21 columns, with a shear stress check and capacities
                            ' taken from SLCHECK.
                            ReDim S(20, iu + 1)
                            S(0, 0) = "Stage"
                            S(1, 0) = " Paxial " & strF
                            S(2, 0) = "MspanXX " & strM
                            S(3, 0) = "MsupXX " & strM
                            S(4, 0) = "MspanYY " & strM
                            S(5, 0) = "MsupYY " & strM
                            S(6, 0) = "Vxx " & strF
                            S(7, 0) = "Vyy " & strF
                            S(8, 0) = "Lunbraced " & strL
                            S(9, 0) = "Stress Check "
                            S(10, 0) = "Stress Check V "
                            S(11, 0) = " Pult,span " & strF
                            S(12, 0) = " Pult,sup " & strF
                            S(13, 0) = " MxBot,span " & strM
                            S(14, 0) = " MxBot,sup " & strM
                            S(15, 0) = " MxTop,span " & strM
                            S(16, 0) = " MxTop,sup " & strM
                            S(17, 0) = "Vcap,span " & strF
                            S(18, 0) = " Vcap,sup " & strF
                            S(19, 0) = "FS,span "
                            S(20, 0) = " FS,sup "
                            For ii = 0 To iu
                                ir = ii + 1
                                S(0, ir) = "Stage: " & ii
                                If Me.IsActive(ii) = True Then
                                    S(1, ir) = Math.Round(Me.P(ii), MyI.RoundF)
                                    S(2, ir) = Math.Round(Me.Mxx(ii), MyI.RoundM)
                                    S(3, ir) = Math.Round(Me.MxLLsup(ii), MyI.RoundM)
                                    S(4, ir) = Math.Round(Me.Myy(ii), MyI.RoundM)
                                    S(5, ir) = Math.Round(Me.MyLLsup(ii), MyI.RoundM)
                                    S(6, ir) = Math.Round(Me.Vxx(ii), 3)
                                    S(7, ir) = Math.Round(Me.Vyy(ii), 3)
                                    S(8, ir) = Math.Round(Me.LunbracedY, 3)
                                    S(9, ir) = Math.Round(Me.StressCheck(ii), 3)
                                    S(10, ir) = Math.Round(Me.StressCheckV(ii), 3)
                                    ' Per the headers, the first SLCHECK index 0 gives span
                                    ' capacities and 1 gives support capacities for stage ii.
                                    S(11, ir) = Math.Round(Me.SLCHECK(0, ii).Pcap, MyI.RoundF)
                                    S(12, ir) = Math.Round(Me.SLCHECK(1, ii).Pcap, MyI.RoundF)
                                    S(13, ir) = Math.Round(Me.SLCHECK(0, ii).McapXbot, MyI.RoundM)
                                    S(14, ir) = Math.Round(Me.SLCHECK(1, ii).McapXbot, MyI.RoundM)
                                    S(15, ir) = Math.Round(Me.SLCHECK(0, ii).McapXtop, MyI.RoundM)
                                    S(16, ir) = Math.Round(Me.SLCHECK(1, ii).McapXtop, MyI.RoundM)
                                    S(17, ir) = Math.Round(Me.SLCHECK(0, ii).VcapX, MyI.RoundF)
                                    S(18, ir) = Math.Round(Me.SLCHECK(1, ii).VcapX, MyI.RoundF)
                                    S(19, ir) = Math.Round(Me.MyFS(ii), 3)
                                    S(20, ir) = Math.Round(Me.MyFS(ii), 3)
                                Else
                                    S(1, ir) = "N/A"
                                    S(2, ir) = "N/A"
                                    S(3, ir) = "N/A"
                                    S(4, ir) = "N/A"
                                    S(5, ir) = "N/A"
                                    S(6, ir) = "N/A"
                                    S(7, ir) = "N/A"
                                    S(8, ir) = "N/A"
                                    S(9, ir) = "N/A"
                                    S(10, ir) = "N/A"
                                    S(11, ir) = "N/A"
                                    S(12, ir) = "N/A"
                                    S(13, ir) = "N/A"
                                    S(14, ir) = "N/A"
                                    S(15, ir) = "N/A"
                                    S(16, ir) = "N/A"
                                    S(17, ir) = "N/A"
                                    S(18, ir) = "N/A"
                                    S(19, ir) = "N/A"
                                    S(20, ir) = "N/A"
                                End If
                            Next
                    End Select
                ' Types 1 and 2 use the same 13-column layout and values as type 0 with section
                ' type 0, without looking at WLS.
                Case 1, 2
                    ReDim S(12, iu + 1)
                    S(0, 0) = "Stage"
                    S(1, 0) = " Paxial " & strF
                    S(2, 0) = "MspanXX " & strM
                    S(3, 0) = "MsupXX " & strM
                    S(4, 0) = "MspanYY " & strM
                    S(5, 0) = "MsupYY " & strM
                    S(6, 0) = "Vxx " & strF
                    S(7, 0) = "Vyy " & strF
                    S(8, 0) = "Lunbraced " & strL
                    S(9, 0) = "Stress Check "
                    S(10, 0) = " Pcap " & strF
                    S(11, 0) = " Mxcap " & strM
                    S(12, 0) = " Mycap " & strM
                    For ii = 0 To iu
                        ir = ii + 1
                        S(0, ir) = "Stage: " & ii
                        If Me.IsActive(ii) = True Then
                            S(1, ir) = Math.Round(Me.P(ii), MyI.RoundF)
                            S(2, ir) = Math.Round(Me.Mxx(ii), MyI.RoundM)
                            S(3, ir) = Math.Round(Me.MxLLsup(ii), MyI.RoundM)
                            S(4, ir) = Math.Round(Me.Myy(ii), MyI.RoundM)
                            S(5, ir) = Math.Round(Me.MyLLsup(ii), MyI.RoundM)
                            S(6, ir) = Math.Round(Me.Vxx(ii), 3)
                            S(7, ir) = Math.Round(Me.Vyy(ii), 3)
                            S(8, ir) = Math.Round(Me.LunbracedY, 3)
                            S(9, ir) = Math.Round(Me.StressCheck(ii), 3)
                            S(10, ir) = Math.Round(Me.PULT(ii), MyI.RoundM)
                            S(11, ir) = Math.Round(Me.MxULT(ii), MyI.RoundM)
                            S(12, ir) = Math.Round(Me.MyULT(ii), MyI.RoundM)
                        Else
                            S(1, ir) = "N/A"
                            S(2, ir) = "N/A"
                            S(3, ir) = "N/A"
                            S(4, ir) = "N/A"
                            S(5, ir) = "N/A"
                            S(6, ir) = "N/A"
                            S(7, ir) = "N/A"
                            S(8, ir) = "N/A"
                            S(9, ir) = "N/A"
                            S(10, ir) = "N/A"
                            S(11, ir) = "N/A"
                            S(12, ir) = "N/A"
                        End If
                    Next
            End Select

        End Sub

        ''' <summary>
        ''' Each first-index entry of S becomes one fixed-width, read-only, non-sortable column
        ''' whose header is taken from row 0. The remaining rows become grid rows.
        ''' </summary>
        Sub GenerateGrid(ByRef D As DataGridView, ByRef WLS As List(Of WaleSection), ByRef MyI As ProjectInformation)
            Dim S(,) As String
            CreateResultsTable(S, WLS, MyI)
            Dim iu1 As Integer = S.GetUpperBound(0)
            Dim iu2 As Integer = S.GetUpperBound(1)

            D.Columns.Clear()
            Dim i As Integer
            Dim j As Integer
            Dim ir As Integer
            For i = 0 To iu1
                D.Columns.Add("col" & i, S(i, 0))
                D.Columns(i).Width = 60
                D.Columns(i).ReadOnly = True
                D.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            Next i
            ' iu2 is the number of data rows, because row 0 of S holds headers. For example, with
            ' 4 stages iu2 is 4, so 4 rows are added and S row j goes to grid row j-1.
            D.Rows.Add(iu2)
            For j = 1 To iu2
                ir = j - 1
                For i = 0 To iu1
                    D(i, ir).Value = S(i, j)
                Next i
            Next j
        End Sub

        ''' <summary>
        ''' This table has one row per wale in W1 and 19 columns, using each beam's per-run maxima
        ''' rather than its Global fields. The stage count is read from the first beam's IsActive,
        ''' so every beam must have at least that many stage entries.
        ''' </summary>
        Sub CreateResultsTableAllWalesCurrentDS(ByRef W1 As List(Of WaleBeam), ByRef S(,) As String, ByRef WLS As List(Of WaleSection), ByRef DS As DesignSection)
            Dim ii As Integer
            Dim iir As Integer
            Dim iu1 As Integer
            Dim iu2 As Integer
            Dim NSTAGES As Integer
            Dim strF As String
            Dim strM As String
            Dim strL As String
            Dim i As Integer
            Dim IsOK As Boolean = False
            ' For an empty list iu1 is -1, so S becomes (18,0) and holds only the header row.
            If W1.Count = 0 Then
                iu1 = -1
            Else
                iu1 = W1.Count - 1
                NSTAGES = W1(0).IsActive.GetUpperBound(0)
            End If
            ' Unit strings are wrapped in parentheses here, for example " (" & UnitF & ")".
            strF = " (" & DS.ProjectInfo.UnitF & ")"
            strM = " (" & DS.ProjectInfo.UnitM & ")"
            strL = " (" & DS.ProjectInfo.UnitL & ")"
            ReDim S(18, iu1 + 1)
            ' LangNumber 1 gives Italian headers; any other value gives English. Both keep the
            ' same 19 columns in the same order.
            If LangNumber = 1 Then

                'italian
                S(0, 0) = "Wale beam"
                S(1, 0) = "X " & strL
                S(2, 0) = "Z " & strL
                S(3, 0) = "Angolo (°)"
                S(4, 0) = "Sezione"
                S(5, 0) = "Support index"
                S(6, 0) = "Paratia"
                S(7, 0) = "Tipo di carico"
                S(8, 0) = "Lunbraced strong" & strL
                S(9, 0) = "Lunbraced weak" & strL
                S(10, 0) = "Fase critica"
                S(11, 0) = "TSF STR critico"
                S(12, 0) = "TSF momento"
                S(13, 0) = "TSF taglio"
                S(14, 0) = "Momento max XX" & strM
                S(15, 0) = "Momento max YY" & strM
                S(16, 0) = "N max " & strF
                S(17, 0) = "Taglio massimo XX" & strF
                S(18, 0) = "Taglio massimo YY" & strF

            Else

                'english
                S(0, 0) = "Wale beam"
                S(1, 0) = "X " & strL
                S(2, 0) = "Z " & strL
                S(3, 0) = "Angle (deg)"
                S(4, 0) = "Wale section"
                S(5, 0) = "Support index"
                S(6, 0) = "Wall supported"
                S(7, 0) = "Loading type"
                S(8, 0) = "Lunbraced strong" & strL
                S(9, 0) = "Lunbraced weak" & strL
                S(10, 0) = "Critical stage"
                S(11, 0) = "Critical STR Ratio"
                S(12, 0) = "RAT Moment"
                S(13, 0) = "RAT Shear"
                S(14, 0) = "Max. Moment XX" & strM
                S(15, 0) = "Max. Moment YY" & strM
                S(16, 0) = "Max. Axial" & strF
                S(17, 0) = "Max. Shear XX" & strF
                S(18, 0) = "Max. Shear YY" & strF
            End If


            ' An empty list leaves a header-only table.
            If iu1 < 0 Then Exit Sub

            For ii = 0 To iu1
                iir = ii + 1
                'controllo se almeno uno stage é attivo...
                IsOK = False
                ' A beam counts as used if at least one stage is active. The loop stops at the
                ' first active stage it finds.
                For i = 0 To NSTAGES
                    If W1(ii).IsActive(i) = True Then
                        IsOK = True
                        Exit For
                    End If
                Next
                S(0, iir) = W1(ii).Name
                S(1, iir) = Math.Round(W1(ii).x, 3)
                S(2, iir) = Math.Round(W1(ii).z, 3)
                S(3, iir) = Math.Round(W1(ii).Angle, 2)
                ' The beam's Index looks up the section name in WLS, and Wallindex looks up the
                ' wall name in DS.MyWall. Both must be in range even for beams with no active
                ' stage.
                S(4, iir) = WLS(W1(ii).Index).Name
                S(5, iir) = W1(ii).Supportindex
                S(6, iir) = DS.MyWall(W1(ii).Wallindex).Name
                ' "Not used" stays only when no stage is active. Otherwise it is replaced by the
                ' load shape followed by BaseType.
                S(7, iir) = "Not used"
                If IsOK = True Then
                    If W1(ii).IsPointLoad = False Then
                        'uniform
                        S(7, iir) = "Uniform " & W1(ii).BaseType
                    Else
                        S(7, iir) = "Point " & W1(ii).BaseType
                    End If
                    S(8, iir) = Math.Round(W1(ii).Lx, 3)
                    S(9, iir) = Math.Round(W1(ii).LunbracedY, 3)
                    ' The critical stage is shown as its index followed by its name, so iSTmaxCHK
                    ' must be a valid index into DS.Stages.
                    S(10, iir) = W1(ii).iSTmaxCHK & ": " & DS.Stages(W1(ii).iSTmaxCHK).Name
                    S(11, iir) = Math.Round(W1(ii).StressCheckmax, 3)
                    S(12, iir) = Math.Round(W1(ii).StressCheckMmax, 3)
                    S(13, iir) = Math.Round(W1(ii).StressCheckVmax, 3)
                    S(14, iir) = Math.Round(W1(ii).MxxMax, DS.ProjectInfo.RoundM)
                    S(15, iir) = Math.Round(W1(ii).MyyMax, DS.ProjectInfo.RoundM)
                    S(16, iir) = Math.Round(W1(ii).Pmax, DS.ProjectInfo.RoundM)
                    S(17, iir) = Math.Round(W1(ii).VxxMax, DS.ProjectInfo.RoundM)
                    S(18, iir) = Math.Round(W1(ii).VyyMax, DS.ProjectInfo.RoundM)
                Else
                    ' For an unused beam, every column from 8 onward becomes "N/A", and the
                    ' position, section, wall and loading columns stay filled.
                    For i = 8 To S.GetUpperBound(0)
                        S(i, iir) = "N/A"
                    Next
                End If
            Next

        End Sub


        ''' <summary>
        ''' Only the position, the user unbraced length, tempXface and the user axial load are
        ''' converted. Lengths are multiplied by U.L and the force by U.F; for example, with U.L =
        ''' 1000, x = 2.5 becomes 2500. Calling the method twice applies the factor twice.
        ''' </summary>
        Sub ModifyUnits(ByRef U As UnitConversion, ByVal DoRound As Boolean)
            x *= U.L
            z *= U.L
            LuserY *= U.L
            Nuser *= U.F
            tempXface *= U.L
            ' Rounding is optional and uses the digit counts in U for lengths and forces.
            If DoRound = True Then
                x = Math.Round(x, U.rL)
                z = Math.Round(z, U.rL)
                LuserY = Math.Round(LuserY, U.rL)
                Nuser = Math.Round(Nuser, U.rF)
                tempXface = Math.Round(tempXface, U.rL)
            End If
        End Sub

        ''' <summary>
        ''' All beams are wrapped in one element named GENNAME with ID "list". Each beam's ID is its
        ''' zero-based position in L, because i starts at -1 and is incremented before the first
        ''' write.
        ''' </summary>
        Shared Sub WriteToList(ByRef w As XmlWriter, ByRef L As List(Of WaleBeam), ByRef GENNAME As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")
            Dim i = -1
            For Each el In L
                i += 1
                el.WriteToXML(w, i)
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Scalar fields are written as child elements in a fixed order, each converted to text.
        ''' For each stage, only IsActive and P are stored; other results are not written here.
        ''' </summary>
        Sub WriteToXML(ByRef w As XmlWriter, ID As String)
            w.WriteStartElement("WaleBeam")
            w.WriteAttributeString("ID", ID)
            Dim II As Integer
            ' NS is the upper bound, not the count. With 4 stages, both the Stages attribute and
            ' nStages are "3", and the loop writes StageParam elements with IDs 0 to 3.
            Dim NS As Integer = Me.IsActive.GetUpperBound(0)
            w.WriteElementString("x", x)
            w.WriteElementString("Name", Name)
            w.WriteElementString("z", z)
            w.WriteElementString("BaseType", BaseType)
            w.WriteElementString("IsPointLoad", IsPointLoad)
            w.WriteElementString("Index", Index)
            w.WriteElementString("Angle", Angle)
            w.WriteElementString("Wallindex", Wallindex)
            w.WriteElementString("Supportindex", Supportindex)
            w.WriteElementString("Ntype", Ntype)
            w.WriteElementString("Nuser", Nuser)
            w.WriteElementString("Npercent", Npercent)
            w.WriteElementString("LunbracedY", LunbracedY)
            w.WriteElementString("Ltotal", Ltotal)
            w.WriteElementString("Lx", Lx)


            w.WriteElementString("LuserY", LuserY)
            w.WriteElementString("tempXface", tempXface)
            w.WriteElementString("WalerSectionType", WalerSectionType)
            w.WriteElementString("TypeUnbracedY", TypeUnbracedY)
            w.WriteElementString("SupportOffset", SupportOffset)

            w.WriteStartElement("StageParameters")  'open stageParameters
            w.WriteAttributeString("Stages", NS)
            w.WriteElementString("nStages", NS)
            For II = 0 To NS
                w.WriteStartElement("StageParam")
                w.WriteAttributeString("ID", II)
                w.WriteElementString("IsActive", IsActive(II))
                w.WriteElementString("P", P(II))
                w.WriteEndElement()
            Next
            w.WriteEndElement()            'close stageparameters


            w.WriteEndElement() 'close wale beam
        End Sub
        ''' <summary>
        ''' L is emptied first, so its previous contents are lost even if the node list holds no
        ''' wale beams. Beams are added in document order, and nodes with any other local name are
        ''' skipped.
        ''' </summary>
        Shared Sub ReadXMLList(ByRef wn As XmlNodeList, ByRef L As List(Of WaleBeam))
            L.Clear()
            For Each CNode As XmlNode In wn
                Select Case CNode.LocalName
                    Case "WaleBeam"
                        Dim NWB As New WaleBeam
                        NWB.ReadXML(CNode.ChildNodes)
                        L.Add(NWB)
                    Case Else

                End Select
            Next
        End Sub

    End Class

End Module
End Namespace
