' Reads model input and nonlinear-engine results from XML into the design objects.
' MomentLoad.ReadXMLlist builds one MomentLoad per "MomentLoad" element and passes its children to
' ReadXML, which sets fields by element name. NLxmlResultReader starts at the "/postpara" root,
' walks each "result_set" under "output_data", and picks a reader from its "content" attribute.
' The "wall" and "stage" attributes become a wall index into DS.Staging and a zero-based stage
' column. Result sets are handled in file order, and each reader writes into the shared Wres or
' Staging state of the DesignSection.
Imports System.Xml
Namespace DEEPEX2014
Partial Module MOD_PARATIE

    '____________________________________________________________________________________________
    Partial Class MomentLoad
        ''' <summary>
        ''' Each child element is matched by LocalName. Unknown names are skipped, and a field whose
        ''' element is absent keeps its current value.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each mainnode As XmlNode In wn
                Select Case mainnode.LocalName
                    Case "name"
                        name = mainnode.InnerText
                    Case "X"
                        ' Scalar fields are assigned InnerText directly, so any conversion to
                        ' their declared types happens implicitly at assignment, and text that
                        ' cannot convert throws.
                        X = mainnode.InnerText
                    Case "IsActive"
                        ' Array fields are filled by shared helpers that take the element itself
                        ' rather than its text.
                        ReadBooleanArrayFromXML(mainnode, IsActive)
                    Case "Z"
                        Z = mainnode.InnerText
                    Case "M"
                        ReadDoubleArrayFromXML(mainnode, M)
                    Case "WallIndex"
                        WallIndex = mainnode.InnerText
                    Case "IsPerm"
                        IsPerm = mainnode.InnerText
                    Case "IsFavorable"
                        ReadBooleanArrayFromXML(mainnode, IsFavorable)
                    Case "Type"
                        Type = mainnode.InnerText
                End Select
            Next
        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of MomentLoad))
            ' The list is emptied first, so after the call it holds exactly the loads found in
            ' this node list, in document order.
            L.Clear()
            For Each mainnode As XmlNode In wn
                Select Case mainnode.LocalName
                    Case "MomentLoad"
                        Dim MM As New MomentLoad
                        ' Each load reads only its own child nodes, so sibling loads do not share
                        ' state.
                        MM.ReadXML(mainnode.ChildNodes)
                        L.Add(MM)
                    ' Any element that is not a MomentLoad is ignored.
                    Case Else
                End Select
            Next
        End Sub
    End Class

    Partial Class NLxmlResultReader
        '03/05/2021 iniziata lettura di tutti i risultati dal NL engine
        Public Shared Sub ReadNLengineXMLresults(ByRef FileToOpen As String, ByRef DS As DesignSection)
            Dim FILE_NAME As String = FileToOpen.Substring(0, FileToOpen.Length - 3)

            ' Only the root "postpara" element is returned here, and its children are passed on
            ' below.
            Dim Wlist As XmlNodeList = ReturnXmlNodeList(FileToOpen, "/postpara")

            For Each main_node As XmlNode In Wlist
                Select Case main_node.LocalName
                    Case "postpara"
                        ' The Boolean result is not used, and reading continues regardless.
                        Dim Done As Boolean = ReadXMLengineRESNodes(main_node.ChildNodes, DS)

                    Case Else
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Turns a stage label into a zero-based index. For example, "STEP3" becomes "3" after
        ''' "STEP" is removed, then 3, then stage 2.
        ''' </summary>
        Public Shared Function GetStageNumberFromStageSTR(ByRef stageSTR As String) As Integer
            If stageSTR Is Nothing Then
                ' A missing stage attribute gives -1, which is not a valid stage column.
                Return -1
            End If
            Dim INFOSTR As String = stageSTR.Replace("STEP", "")
            ' CInt throws if what is left after removing "STEP" is not numeric.
            Dim MyStage As Integer = CInt(INFOSTR)
            MyStage -= 1
            Return MyStage
        End Function

        'This gets the result of nonlinear analysis with DEEPEX designsystem new input file to check result
        Public Shared Function ReadXMLengineRESNodes(ByRef wl As XmlNodeList, ByRef DS As DesignSection) As Boolean
            ' Only "output_data" children are read, and "units" and other top-level elements are
            ' skipped.
            For Each main_node As XmlNode In wl
                Select Case main_node.LocalName
                    Case "units"
                    Case "output_data"
                        For Each second_node As XmlNode In main_node.ChildNodes
                            Select Case second_node.LocalName
                                Case "result_set"
                                    ' The null-conditional access yields Nothing when an attribute
                                    ' is missing, so each reader must cope with a Nothing wall or
                                    ' stage string.
                                    Dim content As String = second_node.Attributes("content")?.Value
                                    Dim keyword As String = second_node.Attributes("keyword")?.Value

                                    Dim wall As String = second_node.Attributes("wall")?.Value
                                    Dim stage As String = second_node.Attributes("stage")?.Value

                                    ' The result set's own children (info, result_body and so on)
                                    ' are passed on together with the attributes that describe
                                    ' them.
                                    Dim Done As Boolean = ReadXMLengineResultSet(second_node.ChildNodes, DS, content, keyword, wall, stage)


                                Case Else

                            End Select

                        Next

                    Case Else

                End Select

            Next
            ' The section is flagged as calculated once every result set has been visited, whether
            ' or not any of them matched a known content.
            DS.IsCalculated = True
        End Function
        Public Shared Function ReadXMLengineResultSet(ByRef wl As XmlNodeList, ByRef DS As DesignSection, ByRef content As String, ByRef keywordSTR As String, ByRef wallSTR As String, ByRef stageSTR As String) As Boolean
            ' Only "rightwall", compared in lowercase with spaces removed, selects wall 1 here, and
            ' everything else uses wall 0. The cases below compare the same way.
            Dim WallIndex As Integer = 0
            If wallSTR IsNot Nothing Then
                If wallSTR.ToLower.Replace(" ", "") = "rightwall" Then
                    WallIndex = 1
                End If
            End If
            '17 dic 2021
            Select Case content
                ' Convergence is read per step and marks the springs of every wall, so it ignores
                ' the wall attribute.
                Case "iteration_results"
                    Dim Done As Boolean = ReadXMLengineIterationResults(wl, DS)

                Case "minmax_displacements"
                    ' This uses the collected z values to set up Wres for the wall. Sets are
                    ' processed in file order, so this setup affects only result sets that come
                    ' after it in the same file.
                    Dim lDone As Boolean = ReadMinMaxDisplacements(wl, DS, WallIndex)


                Case "displacements"
                    ' A "STEP1" stage attribute fills column 0 of the displacement table.
                    Dim MyStage As Integer = GetStageNumberFromStageSTR(stageSTR)
                    Dim lDone As Boolean = ReadStepDisplacements(wl, DS, WallIndex, MyStage)
                ' Reaction sets are recognised but not read.
                Case "reactions"
                Case "wire_results"
                    ' An Integer starts at 0, so any wall name other than the two below falls back
                    ' to the left wall.
                    Dim MyWindex As Integer
                    Select Case wallSTR.ToLower.Replace(" ", "")
                        Case "leftwall"
                            MyWindex = 0
                        Case "rightwall"
                            MyWindex = 1
                        Case Else


                    End Select
                    Dim done As Boolean = ReadWireResults(wl, DS, MyWindex)
                Case "trus_results"
                    Dim Done As Boolean = ReadTrusResults(wl, DS)
                Case "slab_results"
                    Dim Done As Boolean = ReadSlabResults(wl, DS)

                Case "beam_results"
                    ' Unlike the other readers, beam results are stored only when the wall is
                    ' named left or right, and any other name drops the set.
                    Dim MyStage As Integer = GetStageNumberFromStageSTR(stageSTR)
                    Select Case wallSTR.ToLower.Replace(" ", "")
                        Case "leftwall"
                            Dim lDone As Boolean = ReadStepMomentShears(wl, DS, 0, MyStage)
                        Case "rightwall"
                            Dim lDone As Boolean = ReadStepMomentShears(wl, DS, 1, MyStage)
                    End Select


                Case "soil_results"
                    Dim MyStage As Integer = GetStageNumberFromStageSTR(stageSTR)
                    Dim MyWindex As Integer
                    ' As with wire results, an unrecognised wall name leaves MyWindex at 0.
                    Select Case wallSTR.ToLower.Replace(" ", "")
                        Case "leftwall"
                            MyWindex = 0
                        Case "rightwall"
                            MyWindex = 1
                    End Select
                    Dim lDone As Boolean = ReadSoilResults(wl, DS, MyWindex, MyStage)
                Case "thrust_summary"
                    ' The thrust summary is read for every stage at once, so no stage number is
                    ' parsed.
                    Dim Windex As Integer
                    Select Case wallSTR.ToLower.Replace(" ", "")
                        Case "leftwall"
                            Windex = 0
                        Case "rightwall"
                            Windex = 1
                    End Select
                    ReadThrustResultsAll(wl, DS, Windex)
            End Select

        End Function

        'ITERATION OF NL ENGINE
        'convregneck_verticalsoildisp for every stage -->( SPRINGISCALCULATED)
        Public Shared Function ReadXMLengineIterationResults(ByRef wl As XmlNodeList, ByRef DS As DesignSection) As Boolean
            ' MyStage stays -1 until a "step" element is seen, so an entry must give its step
            ' before its convergence.
            Dim MyStage As Integer = -1
            For Each main_node As XmlNode In wl
                Select Case main_node.LocalName
                    Case "result_body"
                        For Each second_node As XmlNode In main_node.ChildNodes
                            Select Case second_node.LocalName
                                Case "entry"
                                    For Each third_node As XmlNode In second_node.ChildNodes
                                        Select Case third_node.LocalName
                                            Case "step"
                                                MyStage = CInt(third_node.InnerText)
                                                ' Steps in the file count from 1, while stages here
                                                ' count from 0. For example, step 4 goes to S(3).
                                                MyStage -= 1
                                            Case "convergence"
                                                Dim INFO As String = third_node.InnerText
                                                Dim converg As Boolean = False
                                                ' The test is case-sensitive on the start of the
                                                ' text, so "YES" and "YES (…)" count as converged
                                                ' and anything else counts as not converged.
                                                If INFO.StartsWith("YES") Then converg = True
                                                ' The loop runs from 0 up to and including
                                                ' GetNumberOfWalls, and each of those Staging
                                                ' entries gets the same flag for this stage.
                                                For j As Integer = 0 To DS.GetNumberOfWalls
                                                    DS.Staging(j).S(MyStage).SpringIsCalculated = converg
                                                Next
                                        End Select
                                    Next
                            End Select
                        Next
                    Case Else

                End Select
            Next
            Return True
        End Function
        '16/06/2023
        Public Shared Function ReadMinMaxDisplacements(ByRef wl As XmlNodeList, ByRef DS As DesignSection, ByRef Windex As Integer) As Boolean
            Dim i As Integer = -1
            ' This holds the distinct elevations in the order they first appear.
            Dim Zlist As New List(Of Double)
            Dim WallIndexChange As Boolean
            For Each main_node As XmlNode In wl
                Select Case main_node.LocalName
                    Case "result_body"
                        For Each second_node As XmlNode In main_node.ChildNodes
                            Select Case second_node.LocalName
                                Case "entry"
                                    For Each third_node As XmlNode In second_node.ChildNodes
                                        Select Case third_node.LocalName
                                            Case "z"
                                                Dim Z As Double = third_node.InnerText
                                                ' Duplicates are found by exact Double equality. For
                                                ' example, z values 0, 0.5, 0.5 and 1 give the list
                                                ' {0, 0.5, 1}.
                                                If Not (Zlist.Contains(Z)) Then Zlist.Add(Z)
                                        End Select
                                    Next
                            End Select
                        Next


                End Select
            Next
            ' Wres is given the number of stages and the distinct elevation list, and
            ' WallIndexChange goes in as False.
            DS.Staging(Windex).Wres.RedimWallResultsForNLread(DS.GetNumberOfStages, Zlist, WallIndexChange)
        End Function

        '3 May 2022
        '10/01/2024 modified with implementation of
        'ctd_windex
        Public Shared Function ReadStepDisplacements(ByRef wl As XmlNodeList, ByRef DS As DesignSection, ByRef Windex As String, ByRef MyN As Integer)
            ' Row index i starts at -1 and is advanced by each "z", so the first entry writes row
            ' 0.
            Dim i As Integer = -1

            Dim convLD As Double = DS.ProjectInfo.ConvLD
            For Each main_node As XmlNode In wl
                Select Case main_node.LocalName
                    Case "result_body"
                        For Each second_node As XmlNode In main_node.ChildNodes
                            Select Case second_node.LocalName
                                Case "entry"
                                    For Each third_node As XmlNode In second_node.ChildNodes
                                        Select Case third_node.LocalName
                                            Case "z"
                                                Dim Z As Double = third_node.InnerText
                                                ' Every entry advances the row, even when it repeats
                                                ' an earlier z. Row i is therefore the entry's
                                                ' position in the file, not a lookup by elevation.
                                                i += 1
                                            Case "ydispl"
                                                Dim yDisp As Double = third_node.InnerText
                                                ' The raw displacement is scaled by the project's
                                                ' ConvLD factor before it is stored.
                                                yDisp *= convLD
                                                ' The value goes to row i and stage column MyN. An
                                                ' entry must list z before ydispl, or the value
                                                ' lands in the previous row.
                                                DS.Staging(Windex).Wres.dx(i, MyN) = yDisp

                                        End Select
                                    Next
                            End Select
                        Next

                    Case Else

                End Select
            Next
            Return True
        End Function

        'begin beam_results
        Public Shared Function ReadStepMomentShears(ByRef wl As XmlNodeList, ByRef DS As DesignSection, ByRef Windex As String, ByRef MyN As Integer)
            ' Here the row is found by elevation, not by counting entries as in the displacement
            ' reader.
            Dim i As Integer = -1

            Dim convLD As Double = DS.ProjectInfo.ConvLD
            ' The large start value makes the first z always count as a new elevation.
            Dim prevZ As Double = 10000000.0
            Dim ElevList As List(Of Double) = DS.Staging(Windex).Wres.GetELevationList()
            Dim Difference As Boolean = True
            Dim S As Double = DS.Staging(Windex).Wres.S
            For Each main_node As XmlNode In wl
                Select Case main_node.LocalName
                    Case "result_body"
                        For Each second_node As XmlNode In main_node.ChildNodes
                            Select Case second_node.LocalName
                                Case "entry"
                                    For Each third_node As XmlNode In second_node.ChildNodes
                                        Select Case third_node.LocalName
                                            Case "z"
                                                Dim Z As Double = third_node.InnerText
                                                If Z <> prevZ Then
                                                    prevZ = Z
                                                    ' List.IndexOf returns the first matching elevation,
                                                    ' or -1 if Z is not in ElevList.
                                                    i = ElevList.IndexOf(Z)
                                                    Difference = True
                                                Else
                                                    ' A z equal to the previous entry's z marks a second
                                                    ' value at the same node, which is handled
                                                    ' differently below.
                                                    Difference = False
                                                End If

                                            Case "moment"
                                                Dim Mom As Double = third_node.InnerText
                                                ' The sign is flipped by the wall's S value. For
                                                ' example, with S = 1 an engine moment of 3 is
                                                ' stored as -3.
                                                Mom = Mom * (-S) 'la coordinata Z è orientata in ingegneria
                                                ' Row 0 and a new elevation simply store the moment.
                                                If i = 0 Then
                                                    DS.Staging(Windex).Wres.RES.M(i, MyN) = Mom
                                                Else
                                                    If Difference Then
                                                        DS.Staging(Windex).Wres.RES.M(i, MyN) = Mom
                                                    Else
                                                        ' At a repeated elevation the larger magnitude is
                                                        ' kept. For example, -5 then 8 at the same z leaves
                                                        ' 8, and 8 then -5 also leaves 8.
                                                        If Math.Abs(Mom) > Math.Abs(DS.Staging(Windex).Wres.RES.M(i, MyN)) Then
                                                            DS.Staging(Windex).Wres.RES.M(i, MyN) = Mom
                                                        End If
                                                    End If

                                                End If


                                            Case "shear"
                                                Dim vertical As Double = third_node.InnerText
                                                vertical *= (-S) 'la coordinata Z è orientata in ingegneria
                                                ' Row 0 stores the shear in VJ, which is the only
                                                ' slot written there.
                                                If i = 0 Then
                                                    DS.Staging(Windex).Wres.RES.VJ(i, MyN) = vertical
                                                Else
                                                    ' The first entry at an elevation fills VI and the
                                                    ' repeated entry fills VJ. For example, z sequence
                                                    ' 1, 2, 2 gives VI at row 1, then VI and VJ at row
                                                    ' 2.
                                                    If Difference Then
                                                        DS.Staging(Windex).Wres.RES.VI(i, MyN) = vertical
                                                    Else
                                                        DS.Staging(Windex).Wres.RES.VJ(i, MyN) = vertical
                                                    End If
                                                End If



                                            Case "hoop"
                                                Dim Nhoop As Double = third_node.InnerText
                                                ' A zero hoop force is skipped, so a zero from the
                                                ' engine never overwrites a stored value. Otherwise
                                                ' the same I/J split as the shear is used.
                                                If Nhoop <> 0.0 Then
                                                    If i = 0 Then
                                                        DS.Staging(Windex).Wres.RES.HoopJ(i, MyN) = Nhoop
                                                    Else
                                                        If Difference Then
                                                            DS.Staging(Windex).Wres.RES.HoopI(i, MyN) = Nhoop
                                                        Else
                                                            DS.Staging(Windex).Wres.RES.HoopJ(i, MyN) = Nhoop
                                                        End If

                                                    End If
                                                End If


                                        End Select
                                    Next
                            End Select
                        Next

                    Case Else

                End Select
            Next
            Return True
        End Function

        'begin soil_results
        Public Shared Function ReadSoilResults(ByRef wl As XmlNodeList, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef MyN As Integer)
            ' The active side is assumed until the info block says otherwise.
            Dim ActiveSide As Boolean = True
            For Each main_node As XmlNode In wl
                Select Case main_node.LocalName
                    Case "info"
                        For Each second_node As XmlNode In main_node.ChildNodes
                            Select Case second_node.LocalName
                                Case "group"
                                    Dim INFO As String = second_node.InnerText
                                    ' Any capital "R" in the group text switches the results to
                                    ' the other side, and the test is case-sensitive.
                                    If INFO.Contains("R") Then
                                        ActiveSide = False
                                    End If
                                    ' Only the first "group" element is checked, because this
                                    ' leaves the inner loop and the outer loop goes on.
                                    Exit For
                            End Select
                        Next
                    Case "result_body"
                        ' The side is taken from whatever "info" came earlier, so a result_body
                        ' placed before its info block is read as the active side.
                        Dim Done As Boolean = ReadSoilSprings(main_node.ChildNodes, DS.Staging(Windex).Wres, ActiveSide, MyN)

                End Select
            Next
        End Function
    End Class
    '____________________________________________________________________________________________
End Module
End Namespace
