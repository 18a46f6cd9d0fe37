' Fills a two-dimensional string grid with per-node wall results for one result index, ready for a
' report table. Column 0 holds row labels, column 1 holds units, and each later column holds one
' wall node. GenerateWallResultsTable first counts the rows it needs from the option flags and
' sizes the ByRef array. It then writes labels and units down the left side, then walks the nodes
' and writes rounded values from the WallResults object in the same row order. Units follow the
' ProjectInformation unit system and a per-unit-length switch that divides force values by MyWW.S,
' while the shared LangNumber picks between two label sets.
Imports System.Drawing.Drawing2D
Imports MathNet.Numerics
Imports YieldPointLink.LinkToDeepEX
Imports DEEPEX2014.MOD_DeepEx2D.SoilLayers
Imports DEEPEX2014.MOD_UpliftCheck
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MODstations
Imports DEEPEX2014.MODprojectInfo
Imports DevExpress.XtraPrinting.Native
Imports DEEPEX2014.MOD_DrawDeepEX2D.DrawDeepEX2D

Namespace DEEPEX2014

Partial Module MOD_DrawDeepEX2D
    Partial Public Class DrawDeepEX2D
        ''' <summary>
        ''' This subroutine generates a table with results for the wall
        ''' </summary>
        ''' <remarks></remarks>
        ''' <history>
        ''' 7/11/2008 Original code
        '''  </history>

#Region "Subroutines and functions:"

        ''' <summary>
        ''' Rows 1 and 2 hold the node number and RES.EL for each node, and rows from 3 down hold
        ''' one quantity each in a fixed order. The header pass and the per-node pass must both keep
        ''' that order, because they share only the MyCount row counter, which each resets to 3. MyN
        ''' is the second index into every two-dimensional result array read here.
        ''' </summary>
        Public Shared Sub GenerateWallResultsTable(ByVal MyWW As WallResults, ByVal MyN As Integer, ByRef TableS(,) As String, ByRef MyInfo As ProjectInformation, ByVal ReportPerUlB As Boolean, ByVal IncludeLocalEnvelopeB As Boolean, ByVal IncludeGlobalEnvelope As Boolean, ByVal IncludeSeismicB As Boolean)
            Dim Ncols As Integer
            Dim MyRows As Integer = 12
            Dim i As Integer
            Dim MyCount As Integer
            Dim MyBrush As System.Drawing.SolidBrush = New SolidBrush(Color.Black)
            Dim NPUL As Double = 1
            Dim NPUL_LabelMforces As String = MyInfo.UnitL
            Dim NPUL_LabelVforces As String = MyInfo.UnitF
            Dim UnitSystem As Integer

            ' This local UnitSystem is a rounding offset, not the project setting: it is 0
            ' normally and 2 when the project unit system is 6, so the dx row rounds to 2 or 4
            ' places.
            UnitSystem = 0
            If MyInfo.UnitSystem = 6 Then
                UnitSystem = 2
            End If

            ' With per-unit-length reporting, NPUL becomes MyWW.S and every M- and V-type value
            ' below is divided by it. M labels gain "/" & UnitL and V labels become UnitF/UnitL.
            ' Otherwise NPUL stays 1, so the divisions leave values unchanged.
            If ReportPerUlB = True Then
                NPUL = MyWW.S
                NPUL_LabelMforces = "/" & NPUL_LabelMforces
                NPUL_LabelVforces = NPUL_LabelVforces & "/" & MyInfo.UnitL
            Else
                ' Without per-length reporting, M labels get no suffix and V labels stay as plain
                ' UnitF.
                NPUL_LabelMforces = ""
            End If

            '!Define the number of columns:
            MyCount = MyCount + 1
            ' Together with the line above, these are fifteen increments, one per base data row
            ' written below: two ht, two hs, q, two U, M, V, N, dx, two Mcap and two Vcap.
            MyCount = MyCount + 1
            MyCount = MyCount + 1
            MyCount = MyCount + 1
            MyCount = MyCount + 1
            MyCount = MyCount + 1
            MyCount = MyCount + 1
            MyCount = MyCount + 1
            MyCount = MyCount + 1
            MyCount = MyCount + 1
            MyCount = MyCount + 1
            MyCount = MyCount + 1
            MyCount = MyCount + 1
            MyCount = MyCount + 1
            MyCount = MyCount + 1
'!Aded 10-29-2014
            If IncludeLocalEnvelopeB = True Then
                ' The local envelope adds four rows: Menv(-), Menv(+), Venv(-) and Venv(+).
                MyCount = MyCount + 1
                MyCount = MyCount + 1
                MyCount = MyCount + 1
                MyCount = MyCount + 1
            End If

            '!Define the number of Envelope columns:
            If IncludeGlobalEnvelope = True Then
                ' The global envelope adds its own four rows in the same pattern.
                MyCount = MyCount + 1
                MyCount = MyCount + 1
                MyCount = MyCount + 1
                MyCount = MyCount + 1
            End If

            If IncludeSeismicB = True Then
                ' Seismic output adds the EQi and EQj rows.
                MyCount = MyCount + 2
            End If

            ' Two extra rows cover the node-number and RES.EL rows above the data. With the base
            ' rows only, this gives 15 + 2 = 17, so data uses rows 3 to 17. With all options on,
            ' it gives 15 + 4 + 4 + 2 + 2 = 27, which is still under the cap of 30.
            MyRows = MyCount + 2
            MyRows = Math.Min(MyRows, 30) '! Only get the part of the table


            ' Columns 0 and 1 hold labels and units, so node i lands in column i + 2. ReDim bounds
            ' are inclusive, so the last node MyWW.Nd lands exactly in column Ncols; for Nd = 10
            ' the nodes fill columns 2 to 12.
            Ncols = Int(MyWW.Nd) + 2
            ' ReDim without Preserve replaces whatever array the caller passed in, and row 0 is
            ' never written.
            ReDim TableS(MyRows, Ncols)

            '!Left hand side titles
            If LangNumber = 1 Then
                ' LangNumber = 1 selects the alternate label set (Nodo, Z, and sx/dx suffixes
                ' later on); any other value uses Node, EL and L/R.
                TableS(1, 0) = " "
                TableS(2, 0) = "Z"
                TableS(1, 1) = "Nodo"
            Else
                TableS(1, 0) = "Wall"
                TableS(2, 0) = "EL"
                TableS(1, 1) = "Node"
            End If
            ' The units cell under the node header is fixed feet for unit system 1 and the project
            ' length unit for any system above 1; other values leave the cell unset.
            Select Case MyInfo.UnitSystem
                Case 1
                    TableS(2, 1) = "(ft)"
                Case > 1
                    TableS(2, 1) = "(" & MyInfo.UnitL & ")"
            End Select

            '!Define Titles
            '!Define Titles
            Dim MyTitle As String
            ' If any header write throws, the empty Catch skips the remaining header rows and the
            ' node pass below still runs.
            Try
                ' Header rows start at 3, directly under the two title rows. Each block writes its
                ' label and unit into columns 0 and 1 and then advances MyCount once per row it
                ' fills.
                MyCount = 3
                Select Case MyInfo.UnitSystem
                    Case 1
                        If LangNumber = 1 Then
                            ' Unit system 1 uses fixed imperial units such as ksf, while systems
                            ' above 1 take MyInfo.UnitS for the ht, hs, q and U rows.
                            MyTitle = Mod_Math.GREEK_Sigma & "ht sx"
                        Else
                            MyTitle = Mod_Math.GREEK_Sigma & "ht L"
                        End If
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "(ksf)"

                        MyCount = MyCount + 1
                        If LangNumber = 1 Then
                            TableS(MyCount, 0) = Mod_Math.GREEK_Sigma & "ht dx"
                        Else
                            TableS(MyCount, 0) = Mod_Math.GREEK_Sigma & "ht R"
                        End If
                        TableS(MyCount, 1) = "(ksf)"
                        MyCount = MyCount + 1

                    Case > 1
                        If LangNumber = 1 Then
                            MyTitle = Mod_Math.GREEK_Sigma & "ht sx"
                        Else
                            MyTitle = Mod_Math.GREEK_Sigma & "ht L"
                        End If

                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "(" & MyInfo.UnitS & ")"
                        MyCount = MyCount + 1

                        If LangNumber = 1 Then
                            TableS(MyCount, 0) = Mod_Math.GREEK_Sigma & "ht dx"
                        Else
                            TableS(MyCount, 0) = Mod_Math.GREEK_Sigma & "ht R"
                        End If
                        TableS(MyCount, 1) = "(" & MyInfo.UnitS & ")"
                        MyCount = MyCount + 1

                End Select


                ' The hs rows carry SpLI and SpRI alone, whereas the ht rows above add WpresL and
                ' WpresR to those same values.
                Select Case MyInfo.UnitSystem
                    Case 1
                        If LangNumber = 1 Then
                            MyTitle = Mod_Math.GREEK_Sigma & "hs sx"
                        Else
                            MyTitle = Mod_Math.GREEK_Sigma & "hs L"
                        End If
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "(ksf)"
                        MyCount = MyCount + 1
                        If LangNumber = 1 Then
                            TableS(MyCount, 0) = Mod_Math.GREEK_Sigma & "hs dx"
                        Else
                            TableS(MyCount, 0) = Mod_Math.GREEK_Sigma & "hs R"
                        End If

                        TableS(MyCount, 1) = "(ksf)"
                        MyCount = MyCount + 1

                    Case > 1

                        If LangNumber = 1 Then
                            MyTitle = Mod_Math.GREEK_Sigma & "hs sx"
                        Else
                            MyTitle = Mod_Math.GREEK_Sigma & "hs L"
                        End If

                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "(" & MyInfo.UnitS & ")"
                        MyCount = MyCount + 1

                        If LangNumber = 1 Then
                            TableS(MyCount, 0) = Mod_Math.GREEK_Sigma & "hs dx"
                        Else
                            TableS(MyCount, 0) = Mod_Math.GREEK_Sigma & "hs R"
                        End If
                        TableS(MyCount, 1) = "(" & MyInfo.UnitS & ")"
                        MyCount = MyCount + 1

                End Select

                ' q is a single row covering both sides and is filled from QpresJ.
                Select Case MyInfo.UnitSystem
                    Case 1
                        MyTitle = "q"
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "(ksf)"
                        MyCount = MyCount + 1

                    Case > 1

                        MyTitle = "q"
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "(" & MyInfo.UnitS & ")"
                        MyCount = MyCount + 1

                End Select

                ' The U rows carry WpresL and WpresR on their own.
                Select Case MyInfo.UnitSystem
                    Case 1
                        If LangNumber = 1 Then
                            MyTitle = "U sx"
                        Else
                            MyTitle = "U L"
                        End If
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "(ksf)"
                        MyCount = MyCount + 1
                        If LangNumber = 1 Then
                            TableS(MyCount, 0) = "U dx"
                        Else
                            TableS(MyCount, 0) = "U R"
                        End If

                        TableS(MyCount, 1) = "(ksf)"
                        MyCount = MyCount + 1

                    Case > 1

                        If LangNumber = 1 Then
                            MyTitle = "U sx"
                        Else
                            MyTitle = "U L"
                        End If

                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "(" & MyInfo.UnitS & ")"
                        MyCount = MyCount + 1

                        If LangNumber = 1 Then
                            TableS(MyCount, 0) = "U dx"
                        Else
                            TableS(MyCount, 0) = "U R"
                        End If
                        TableS(MyCount, 1) = "(" & MyInfo.UnitS & ")"
                        MyCount = MyCount + 1

                End Select

                ' M units get NPUL_LabelMforces appended without parentheses, while the V rows
                ' below wrap their unit text in parentheses.
                Select Case MyInfo.UnitSystem
                    Case 1
                        MyTitle = "M"
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "k-ft" & NPUL_LabelMforces
                        MyCount = MyCount + 1
                    Case > 1
                        MyTitle = "M"
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = MyInfo.UnitM & NPUL_LabelMforces
                        MyCount = MyCount + 1
                End Select

                ' Both branches write the same V label, because NPUL_LabelVforces already reflects
                ' the per-length choice made at the top.
                Select Case MyInfo.UnitSystem
                    Case 1
                        MyTitle = "V"
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "(" & NPUL_LabelVforces & ")"
                        MyCount = MyCount + 1
                    Case > 1
                        MyTitle = "V"
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "(" & NPUL_LabelVforces & ")"
                        MyCount = MyCount + 1
                End Select

                ' The N label is UnitF/UnitL in every unit system and is not changed by the
                ' per-length switch.
                MyTitle = "N"
                TableS(MyCount, 0) = MyTitle
                TableS(MyCount, 1) = "(" & MyInfo.UnitF & "/" & MyInfo.UnitL & ")"
                MyCount = MyCount + 1

                ' dx uses inches for unit system 1 and MyInfo.UnitD for systems above 1.
                Select Case MyInfo.UnitSystem
                    Case 1
                        MyTitle = "dx"
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "(in)"
                        MyCount = MyCount + 1
                    Case > 1
                        MyTitle = "dx"
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "(" & MyInfo.UnitD & ")"
                        MyCount = MyCount + 1

                End Select
                '!Added 03-29-2016
                Select Case MyInfo.UnitSystem
                    ' The Mcap rows follow the M row in units and per-length suffix.
                    Case 1
                        MyTitle = "Mcap L"
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "k-ft" & NPUL_LabelMforces
                        MyCount = MyCount + 1

                        MyTitle = "Mcap R"
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "k-ft" & NPUL_LabelMforces
                        MyCount = MyCount + 1

                    Case > 1
                        MyTitle = "Mcap L"
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = MyInfo.UnitM & NPUL_LabelMforces
                        MyCount = MyCount + 1

                        MyTitle = "Mcap R"
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = MyInfo.UnitM & NPUL_LabelMforces
                        MyCount = MyCount + 1

                End Select

                ' The Vcap rows use the same unit text as the V row.
                Select Case MyInfo.UnitSystem
                    Case 1
                        MyTitle = "VcapL"
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "(" & NPUL_LabelVforces & ")"
                        MyCount = MyCount + 1

                        MyTitle = "VcapR"
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "(" & NPUL_LabelVforces & ")"
                        MyCount = MyCount + 1

                    Case > 1
                        MyTitle = "VcapL"
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "(" & NPUL_LabelVforces & ")"
                        MyCount = MyCount + 1

                        MyTitle = "VcapR"
                        TableS(MyCount, 0) = MyTitle
                        TableS(MyCount, 1) = "(" & NPUL_LabelVforces & ")"
                        MyCount = MyCount + 1

                End Select

                ' Envelope units come straight from MyInfo.UnitM and NPUL_LabelVforces in every
                ' unit system, and are written without parentheses.
                If IncludeLocalEnvelopeB = True Then
                    MyTitle = "Menv(-)"
                    TableS(MyCount, 0) = MyTitle
                    TableS(MyCount, 1) = MyInfo.UnitM & NPUL_LabelMforces
                    MyCount = MyCount + 1

                    MyTitle = "Menv(+)"
                    TableS(MyCount, 0) = MyTitle
                    TableS(MyCount, 1) = MyInfo.UnitM & NPUL_LabelMforces
                    MyCount = MyCount + 1

                    MyTitle = "Venv(-)"
                    TableS(MyCount, 0) = MyTitle
                    TableS(MyCount, 1) = NPUL_LabelVforces
                    MyCount = MyCount + 1

                    MyTitle = "Venv(+)"
                    TableS(MyCount, 0) = MyTitle
                    TableS(MyCount, 1) = NPUL_LabelVforces
                    MyCount = MyCount + 1
                End If


                ' Global envelope rows sit after the local ones when both are on, so the data pass
                ' must write them in the same order.
                If IncludeGlobalEnvelope = True Then
                    MyTitle = "MenvGlobal(-)"
                    TableS(MyCount, 0) = MyTitle
                    TableS(MyCount, 1) = MyInfo.UnitM & NPUL_LabelMforces
                    MyCount = MyCount + 1

                    MyTitle = "MenvGlobal(+)"
                    TableS(MyCount, 0) = MyTitle
                    TableS(MyCount, 1) = MyInfo.UnitM & NPUL_LabelMforces
                    MyCount = MyCount + 1

                    MyTitle = "VenvGlobal(-)"
                    TableS(MyCount, 0) = MyTitle
                    TableS(MyCount, 1) = NPUL_LabelVforces
                    MyCount = MyCount + 1

                    MyTitle = "VenvGlobal(+)"
                    TableS(MyCount, 0) = MyTitle
                    TableS(MyCount, 1) = NPUL_LabelVforces
                    MyCount = MyCount + 1
                End If

                ' EQi and EQj take MyInfo.UnitS. EQj is the last header row and does not advance
                ' MyCount.
                If IncludeSeismicB = True Then
                    MyTitle = "EQi"
                    TableS(MyCount, 0) = MyTitle
                    TableS(MyCount, 1) = MyInfo.UnitS
                    MyCount = MyCount + 1
                    MyTitle = "EQj"
                    TableS(MyCount, 0) = MyTitle
                    TableS(MyCount, 1) = MyInfo.UnitS

                End If
                MyRows = MyCount - 1
            Catch ex As Exception
            End Try

            Dim MyNcount As Integer
            ' Data columns start at 2, just right of the label and unit columns.
            MyNcount = 2
            For i = 0 To MyWW.Nd
                '!Define titles:
                Try
                    ' The node index is stored as text through implicit conversion. If that fails,
                    ' the cell shows N/A.
                    TableS(1, MyNcount) = i
                Catch ex As Exception
                    TableS(1, MyNcount) = "N/A"
                End Try

                Try
                    ' A failed read of RES.EL, for example when i is out of range, writes N/A
                    ' instead of a number.
                    TableS(2, MyNcount) = Math.Round(MyWW.RES.EL(i), 2)
                Catch ex As Exception
                    TableS(2, MyNcount) = "N/A"
                End Try

                ' MyCount is reset for each node, so every column repeats the header row order
                ' exactly.
                MyCount = 3
                Try
                    ' ht is SpLI(i).R(MyN) plus WpresL(i, MyN), rounded to 3 places; for example,
                    ' 1.2344 + 0.5 gives 1.734. An exception in either read writes N/C for this
                    ' cell only, so one missing value does not stop the table.
                    MyTitle = Math.Round(MyWW.SpLI(i).R(MyN) + MyWW.WpresL(i, MyN), 3)
                Catch
                    MyTitle = "N/C"
                End Try
                TableS(MyCount, MyNcount) = MyTitle
                MyCount = MyCount + 1
                Try
                    TableS(MyCount, MyNcount) = Math.Round(MyWW.SpRI(i).R(MyN) + MyWW.WpresR(i, MyN), 3)
                Catch
                    TableS(MyCount, MyNcount) = "N/C"
                End Try
                MyCount = MyCount + 1

                Try
                    ' The hs cells repeat the SpLI and SpRI reads without the Wpres terms.
                    MyTitle = Math.Round(MyWW.SpLI(i).R(MyN), 3)
                Catch
                    MyTitle = "N/C"
                End Try
                TableS(MyCount, MyNcount) = MyTitle
                MyCount = MyCount + 1

                Try
                    TableS(MyCount, MyNcount) = Math.Round(MyWW.SpRI(i).R(MyN), 3)
                Catch
                    TableS(MyCount, MyNcount) = "N/C"
                    MyTitle = "N/C"
                End Try
                MyCount = MyCount + 1

                Try
                    ' The ht, hs, q and U rows round to 3 places, while the M, V, N and capacity
                    ' rows below round to 2.
                    MyTitle = Math.Round(MyWW.QpresJ(i, MyN), 3)
                Catch
                    MyTitle = "N/C"
                End Try
                TableS(MyCount, MyNcount) = MyTitle
                MyCount = MyCount + 1

                Try
                    ' The U cells hold WpresL and WpresR alone, the same terms that were added
                    ' into the ht cells.
                    TableS(MyCount, MyNcount) = Math.Round(MyWW.WpresL(i, MyN), 3)
                Catch
                    TableS(MyCount, MyNcount) = "N/C"
                End Try
                MyCount = MyCount + 1

                Try
                    TableS(MyCount, MyNcount) = Math.Round(MyWW.WpresR(i, MyN), 3)
                Catch
                    TableS(MyCount, MyNcount) = "N/C"
                End Try
                MyCount = MyCount + 1

                Try
                    ' RES.M is negated before dividing by NPUL, so the table shows the opposite of
                    ' the stored sign; for example, a stored 120 with NPUL = 8 shows -15.
                    TableS(MyCount, MyNcount) = Math.Round(-MyWW.RES.M(i, MyN) / NPUL, 2)
                Catch
                    TableS(MyCount, MyNcount) = "N/C"
                End Try
                MyCount = MyCount + 1

                Try
                    ' VI and P keep their stored sign, are divided by NPUL and are rounded to 2
                    ' places.
                    TableS(MyCount, MyNcount) = Math.Round(MyWW.RES.VI(i, MyN) / NPUL, 2)
                Catch
                    TableS(MyCount, MyNcount) = "N/C"
                End Try
                MyCount = MyCount + 1

                Try
                    TableS(MyCount, MyNcount) = Math.Round(MyWW.RES.P(i, MyN) / NPUL, 2)
                Catch
                    TableS(MyCount, MyNcount) = "N/C"
                End Try
                MyCount = MyCount + 1

                Try
                    ' Rounding uses 2 + UnitSystem digits, so 2 places normally and 4 when the
                    ' project unit system is 6. dx is not divided by NPUL.
                    TableS(MyCount, MyNcount) = Math.Round(MyWW.dx(i, MyN), 2 + UnitSystem)
                Catch
                    TableS(MyCount, MyNcount) = "N/C"
                End Try
                MyCount = MyCount + 1

                '!Added 03-29-2016
                MyTitle = "Mcap L"
                Try
                    ' The capacity cells MultL, MultR, VultL and VultR are divided by NPUL like M
                    ' and V, but unlike M they keep their stored sign.
                    TableS(MyCount, MyNcount) = Math.Round(MyWW.RES.MultL(i, MyN) / NPUL, 2)
                Catch
                    TableS(MyCount, MyNcount) = "N/C"
                End Try
                MyCount = MyCount + 1
                Try
                    TableS(MyCount, MyNcount) = Math.Round(MyWW.RES.MultR(i, MyN) / NPUL, 2)
                Catch
                    TableS(MyCount, MyNcount) = "N/C"
                End Try
                MyCount = MyCount + 1

                Try
                    TableS(MyCount, MyNcount) = Math.Round(MyWW.RES.VultL(i, MyN) / NPUL, 2)
                Catch
                    TableS(MyCount, MyNcount) = "N/C"
                End Try
                MyCount = MyCount + 1

                Try
                    TableS(MyCount, MyNcount) = Math.Round(MyWW.RES.VultR(i, MyN) / NPUL, 2)
                Catch
                    TableS(MyCount, MyNcount) = "N/C"
                End Try
                MyCount = MyCount + 1

                If IncludeLocalEnvelopeB = True Then
                    Try
                        ' Menv(-) shows the negated MenvP and Menv(+) shows MenvN, matching the
                        ' sign flip used for the M row; for example, MenvP = 50 with NPUL = 1
                        ' shows -50.
                        TableS(MyCount, MyNcount) = Math.Round(-MyWW.RES.MenvP(i) / NPUL, 2)
                    Catch
                        TableS(MyCount, MyNcount) = "N/C"
                    End Try
                    MyCount = MyCount + 1

                    Try
                        TableS(MyCount, MyNcount) = Math.Round(MyWW.RES.MenvN(i) / NPUL, 2)
                    Catch
                        TableS(MyCount, MyNcount) = "N/C"
                    End Try
                    MyCount = MyCount + 1

                    Try
                        ' Venv(-) takes the smaller of the two end values VIenvN and VJenvN; for
                        ' example, -12 and -15 give -15.
                        TableS(MyCount, MyNcount) = Math.Round(Math.Min(MyWW.RES.VIenvN(i), MyWW.RES.VJenvN(i)) / NPUL, 2)
                    Catch
                        TableS(MyCount, MyNcount) = "N/C"
                    End Try
                    MyCount = MyCount + 1

                    Try
                        ' Venv(+) likewise takes the larger of VIenvP and VJenvP.
                        TableS(MyCount, MyNcount) = Math.Round(Math.Max(MyWW.RES.VIenvP(i), MyWW.RES.VJenvP(i)) / NPUL, 2)
                    Catch
                        TableS(MyCount, MyNcount) = "N/C"
                    End Try
                    MyCount = MyCount + 1
                End If


                If IncludeGlobalEnvelope = True Then
                    Try
                        ' Global envelope cells use the same sign flip and the same min/max rules
                        ' as the local ones, read from the global arrays.
                        TableS(MyCount, MyNcount) = Math.Round(-MyWW.RES.MenvPglobal(i) / NPUL, 2)
                    Catch
                        TableS(MyCount, MyNcount) = "N/C"
                    End Try
                    MyCount = MyCount + 1

                    Try
                        TableS(MyCount, MyNcount) = Math.Round(MyWW.RES.MenvNglobal(i) / NPUL, 2)
                    Catch
                        TableS(MyCount, MyNcount) = "N/C"
                    End Try
                    MyCount = MyCount + 1

                    Try
                        TableS(MyCount, MyNcount) = Math.Round(Math.Min(MyWW.RES.VIenvGlobalN(i), MyWW.RES.VJenvGlobalN(i)) / NPUL, 2)
                    Catch
                        TableS(MyCount, MyNcount) = "N/C"
                    End Try
                    MyCount = MyCount + 1

                    Try
                        TableS(MyCount, MyNcount) = Math.Round(Math.Max(MyWW.RES.VIenvGlobalP(i), MyWW.RES.VJenvGlobalP(i)) / NPUL, 2)
                    Catch
                        TableS(MyCount, MyNcount) = "N/C"
                    End Try
                    MyCount = MyCount + 1
                End If

                If IncludeSeismicB = True Then
                    MyTitle = "EQi"
                    ' These two reads have no Try, so a failing EQI or EQJ read leaves the method
                    ' with an exception instead of writing N/C.
                    TableS(MyCount, MyNcount) = Math.Round(MyWW.EQI(i, MyN), 3)
                    MyCount = MyCount + 1
                    MyTitle = "EQj"
                    TableS(MyCount, MyNcount) = Math.Round(MyWW.EQJ(i, MyN), 3)
                    MyCount = MyCount + 1
                End If
                ' Move to the next node's column once every row for this node is written.
                MyNcount = MyNcount + 1
            Next i

            MyBrush.Dispose()
        End Sub
#End Region


    End Class
End Module
End Namespace
