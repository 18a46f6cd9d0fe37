' Builds per-channel status tables for several instrument families, and draws a sensor collection
' on a plan view according to its general type. Each GenerateTable function first picks the
' collections of one general type. It then sizes a two-dimensional string array from the number of
' matching channels, writes two header rows, and adds one row per matching channel. Each row holds
' the collection name, the channel name, a position and values from the collection's last complete
' reading. The arrays are indexed (column, row), and the header units switch with
' MySite.UnitsDepth. DrawPlan picks either a dedicated drawing routine or the shared
' positioned-channel routine, in most cases passing the same channel type the table functions
' select for that general type.
Namespace DEEPEX2014
Partial Module MOD_TiltMeter

    Partial Public Class SensorCollection


        ''' <summary>
        ''' Builds the table for collections of general type 9, with one row for every channel of
        ''' type 9, 10 or 11. The result has seven columns and two header rows. When no collection
        ''' has that type, the table holds only the headers.
        ''' </summary>
        Public Shared Function GenerateTable_3DStress(ByRef L As List(Of SensorCollection)) As String(,)


            ' An empty input list yields Nothing rather than a header-only table, so callers must
            ' check for Nothing.
            If (L.Count = 0) Then Return Nothing

            Dim i, ii As Integer

            Dim A As New List(Of Integer)
            ' A holds indexes into L of the collections whose general type is 9. Both passes below
            ' walk this same list, which keeps the row count and the rows written in step.
            A = ReturnIndexListBasedOnGeneralType(L, 9)

            ' The row count starts at -1 because ReDim takes an upper bound, not a length.
            ' Example: two collections with 2 and 1 stress channels give -1 + 3 = 2, then +2 for
            ' the headers = 4, so rows 0 to 4 hold two header rows and three data rows.
            Dim cnt As Integer = -1

            For ii = 0 To (A.Count - 1)

                Dim LCHN As New List(Of Integer)
                ' A Nothing list adds no rows. The three channel types counted here must be the
                ' same ones tested in the fill loop, or the fill would write past the array's last
                ' row.
                LCHN = L(A(ii)).ReturnMatchingSensorIndexList(9)
                If (LCHN IsNot Nothing) Then
                    cnt = cnt + LCHN.Count
                End If
                LCHN = L(A(ii)).ReturnMatchingSensorIndexList(10)
                If (LCHN IsNot Nothing) Then
                    cnt = cnt + LCHN.Count
                End If
                LCHN = L(A(ii)).ReturnMatchingSensorIndexList(11)
                If (LCHN IsNot Nothing) Then
                    cnt = cnt + LCHN.Count
                End If

            Next


            cnt = cnt + 2 ' for header


            Dim MyReport(,) As String
            ' The first dimension is the column (0 to 6) and the second is the row, so each cell
            ' is read as MyReport(col, row).
            ReDim MyReport(6, cnt)

            ' Row 0 holds the column titles and row 1 their units. Data rows start at 2 because i
            ' is incremented before each row is written.
            i = 0
            MyReport(0, i) = "Node" : MyReport(1, i) = "Channel" : MyReport(2, i) = "Position"
            MyReport(3, i) = Mod_Math.GREEK_Sigma & ".dir" : MyReport(4, i) = "Last" : MyReport(5, i) = "Stress" : MyReport(6, i) = Mod_Math.GREEK_DELTA_CAP & "." & Mod_Math.GREEK_Sigma : i = i + 1
            MyReport(0, i) = "Name" : MyReport(1, i) = "Name" : MyReport(2, i) = UnitDescribeString(MySite.UnitsDepth)
            MyReport(3, i) = "Reading" : MyReport(4, i) = "Axis" : MyReport(5, i) = "kPa" : MyReport(6, i) = "kPa"
            ' Only the unit labels change for UnitsDepth = 1; the values below are written as they
            ' are stored in the readings.
            If (MySite.UnitsDepth = 1) Then
                MyReport(5, i) = "ksf" : MyReport(6, i) = "ksf"
            End If

            For ii = 0 To (A.Count - 1)

                Dim sens As SensorCollection = L(A(ii))
                ' CNT_svw counts every channel of the collection, matching or not. It is therefore
                ' the channel's position in Sensors, and it indexes the matching entry of the
                ' reading's READ array.
                Dim CNT_svw = -1
                For Each s As SensorChannel In sens.Sensors
                    CNT_svw = CNT_svw + 1
                    If (s.TYPE = 9) Or (s.TYPE = 10) Or (s.TYPE = 11) Then
                        i = i + 1
                        MyReport(0, i) = sens.Name
                        ' The last reading is fetched for each channel. When the collection has
                        ' none, the date and value columns get a single space.
                        Dim rdss As SensorCompleteReading = sens.GetLastReading()
                        MyReport(1, i) = s.Name
                        ' Position falls back from the channel depth to the channel's own z
                        ' coordinate and finally to the collection's z, rounded to three decimals.
                        If (s.HasDepth) Then
                            MyReport(2, i) = Math.Round(s.Depth, 3)
                        Else
                            If (s.HasCoordinates) Then
                                MyReport(2, i) = Math.Round(s.z, 3)
                            Else
                                MyReport(2, i) = Math.Round(sens.z, 3)
                            End If
                        End If
                        ' Subtraction binds tighter than &, so the type is reduced before it is
                        ' joined: type 9 gives σ.1, type 10 gives σ.2, and type 11 gives σ.3.
                        MyReport(3, i) = GREEK_Sigma & "." & s.TYPE - 8
                        If (rdss IsNot Nothing) Then
                            MyReport(4, i) = rdss.MyDate.ToString
                            ' The value keeps three decimals and the change keeps two. The rounded
                            ' Doubles are converted to strings implicitly on assignment.
                            MyReport(5, i) = Math.Round(rdss.READ(CNT_svw).VALUE, 3)
                            MyReport(6, i) = Math.Round(rdss.READ(CNT_svw).DELTA, 2)
                        Else
                            MyReport(4, i) = " "
                            MyReport(5, i) = " "
                            MyReport(6, i) = " "
                        End If

                    End If
                Next

            Next

            GenerateTable_3DStress = MyReport
        End Function

        ''' <summary>
        ''' Uses the same layout as the stress table but with six columns, for collections of
        ''' general type 11 and their channels of type SHAPE_TYPE_RECT_FILL_X, labelled in mm or
        ''' inches.
        ''' </summary>
        Public Shared Function GenerateTable_Convergence(ByRef L As List(Of SensorCollection)) As String(,)


            If (L.Count = 0) Then Return Nothing

            Dim i, ii As Integer

            Dim A As New List(Of Integer)
            ' Only collections of general type 11 are listed; the channel type counted below must
            ' match the one tested in the fill loop.
            A = ReturnIndexListBasedOnGeneralType(L, 11)

            Dim cnt As Integer = -1

            For ii = 0 To (A.Count - 1)

                Dim LCHN As New List(Of Integer)
                LCHN = L(A(ii)).ReturnMatchingSensorIndexList(SHAPE_TYPE_RECT_FILL_X)
                If (LCHN IsNot Nothing) Then
                    cnt = cnt + LCHN.Count
                End If

            Next


            cnt = cnt + 2 ' for header


            Dim MyReport(,) As String
            ' Six columns, 0 to 5; the row bound follows the same -1 plus count plus 2 rule.
            ReDim MyReport(5, cnt)

            i = 0
            MyReport(0, i) = "Node" : MyReport(1, i) = "Channel" : MyReport(2, i) = "Position"
            MyReport(3, i) = "Last" : MyReport(4, i) = "Reading" : MyReport(5, i) = Mod_Math.GREEK_DELTA_CAP & ".x" : i = i + 1
            MyReport(0, i) = "Name" : MyReport(1, i) = "Name" : MyReport(2, i) = UnitDescribeString(MySite.UnitsDepth)
            MyReport(3, i) = "Reading" : MyReport(4, i) = "mm" : MyReport(5, i) = "mm"
            If (MySite.UnitsDepth = 1) Then
                MyReport(4, i) = "in" : MyReport(5, i) = "in"
            End If

            For ii = 0 To (A.Count - 1)

                Dim sens As SensorCollection = L(A(ii))
                Dim CNT_svw = -1
                For Each s As SensorChannel In sens.Sensors
                    CNT_svw = CNT_svw + 1
                    If (s.TYPE = SHAPE_TYPE_RECT_FILL_X) Then
                        i = i + 1
                        MyReport(0, i) = sens.Name
                        Dim rdss As SensorCompleteReading = sens.GetLastReading()
                        MyReport(1, i) = s.Name
                        ' Position here ignores depth: it uses the channel's z when the channel
                        ' has coordinates, otherwise the collection's z.
                        If (s.HasCoordinates) Then
                            MyReport(2, i) = Math.Round(s.z, 3)
                        Else
                            MyReport(2, i) = Math.Round(sens.z, 3)
                        End If
                        If (rdss IsNot Nothing) Then
                            MyReport(3, i) = rdss.MyDate.ToString
                            MyReport(4, i) = Math.Round(rdss.READ(CNT_svw).VALUE, 3)
                            MyReport(5, i) = Math.Round(rdss.READ(CNT_svw).DELTA, 2)
                        Else
                            MyReport(3, i) = " "
                            MyReport(4, i) = " "
                            MyReport(5, i) = " "
                        End If
                    End If
                Next

            Next

            GenerateTable_Convergence = MyReport
        End Function

        ''' <summary>
        ''' Matches GenerateTable_Convergence in layout and logic but selects collections of general
        ''' type 13. Both read channels of type SHAPE_TYPE_RECT_FILL_X.
        ''' </summary>
        Public Shared Function GenerateTable_Displacement(ByRef L As List(Of SensorCollection)) As String(,)

            If (L.Count = 0) Then Return Nothing

            Dim i, ii As Integer

            Dim A As New List(Of Integer)
            ' General type 13 is the only difference from the convergence table; the same channel
            ' type code is used in both the count and the fill.
            A = ReturnIndexListBasedOnGeneralType(L, 13)

            Dim cnt As Integer = -1

            For ii = 0 To (A.Count - 1)

                Dim LCHN As New List(Of Integer)
                LCHN = L(A(ii)).ReturnMatchingSensorIndexList(SensorCollection.SHAPE_TYPE_RECT_FILL_X)
                If (LCHN IsNot Nothing) Then
                    cnt = cnt + LCHN.Count
                End If

            Next


            cnt = cnt + 2 ' for header


            Dim MyReport(,) As String
            ReDim MyReport(5, cnt)

            i = 0
            MyReport(0, i) = "Node" : MyReport(1, i) = "Channel" : MyReport(2, i) = "Position"
            MyReport(3, i) = "Last" : MyReport(4, i) = "Reading" : MyReport(5, i) = Mod_Math.GREEK_DELTA_CAP & ".x" : i = i + 1
            MyReport(0, i) = "Name" : MyReport(1, i) = "Name" : MyReport(2, i) = UnitDescribeString(MySite.UnitsDepth)
            MyReport(3, i) = "Reading" : MyReport(4, i) = "mm" : MyReport(5, i) = "mm"
            If (MySite.UnitsDepth = 1) Then
                MyReport(4, i) = "in" : MyReport(5, i) = "in"
            End If

            For ii = 0 To (A.Count - 1)

                Dim sens As SensorCollection = L(A(ii))
                Dim CNT_svw = -1
                For Each s As SensorChannel In sens.Sensors
                    CNT_svw = CNT_svw + 1
                    If (s.TYPE = SensorCollection.SHAPE_TYPE_RECT_FILL_X) Then
                        i = i + 1
                        MyReport(0, i) = sens.Name
                        Dim rdss As SensorCompleteReading = sens.GetLastReading()
                        MyReport(1, i) = s.Name
                        If (s.HasCoordinates) Then
                            MyReport(2, i) = Math.Round(s.z, 3)
                        Else
                            MyReport(2, i) = Math.Round(sens.z, 3)
                        End If

                        If (rdss IsNot Nothing) Then
                            MyReport(3, i) = rdss.MyDate.ToString
                            MyReport(4, i) = Math.Round(rdss.READ(CNT_svw).VALUE, 3)
                            MyReport(5, i) = Math.Round(rdss.READ(CNT_svw).DELTA, 2)
                        Else
                            MyReport(3, i) = " "
                            MyReport(4, i) = " "
                            MyReport(5, i) = " "
                        End If
                    End If
                Next

            Next

            GenerateTable_Displacement = MyReport
        End Function

        ''' <summary>
        ''' Builds the water-level table: collections of general type 5, one row per channel of type
        ''' 13, with the level and its change in m or ft.
        ''' </summary>
        Public Shared Function GenerateTable_WaterLevel(ByRef L As List(Of SensorCollection)) As String(,)


            If (L.Count = 0) Then Return Nothing

            Dim i, ii As Integer

            Dim A As New List(Of Integer)
            ' Collections of general type 5 are paired with channel type 13, the same pairing
            ' DrawPlan uses for this general type.
            A = ReturnIndexListBasedOnGeneralType(L, 5)

            Dim cnt As Integer = -1

            For ii = 0 To (A.Count - 1)

                Dim LCHN As New List(Of Integer)
                LCHN = L(A(ii)).ReturnMatchingSensorIndexList(13)
                If (LCHN IsNot Nothing) Then
                    cnt = cnt + LCHN.Count
                End If

            Next


            cnt = cnt + 2 ' for header


            Dim MyReport(,) As String
            ReDim MyReport(5, cnt)

            i = 0
            MyReport(0, i) = "Node" : MyReport(1, i) = "Channel" : MyReport(2, i) = "Position"
            MyReport(3, i) = "Last" : MyReport(4, i) = "Level" : MyReport(5, i) = Mod_Math.GREEK_DELTA_CAP & "." : i = i + 1
            MyReport(0, i) = "Name" : MyReport(1, i) = "Name" : MyReport(2, i) = UnitDescribeString(MySite.UnitsDepth)
            MyReport(3, i) = "Reading" : MyReport(4, i) = "m" : MyReport(5, i) = "m"
            If (MySite.UnitsDepth = 1) Then
                MyReport(4, i) = "ft" : MyReport(5, i) = "ft"
            End If

            For ii = 0 To (A.Count - 1)

                Dim sens As SensorCollection = L(A(ii))
                Dim CNT_svw = -1
                For Each s As SensorChannel In sens.Sensors
                    CNT_svw = CNT_svw + 1
                    ' Must match the type 13 counted above so that every row written has a slot in
                    ' the array.
                    If (s.TYPE = 13) Then
                        i = i + 1
                        MyReport(0, i) = sens.Name
                        Dim rdss As SensorCompleteReading = sens.GetLastReading()
                        MyReport(1, i) = s.Name
                        ' Uses the same three-step position fallback as the stress table: depth,
                        ' then channel z, then collection z.
                        If (s.HasDepth) Then
                            MyReport(2, i) = Math.Round(s.Depth, 3)
                        Else
                            If (s.HasCoordinates) Then
                                MyReport(2, i) = Math.Round(s.z, 3)
                            Else
                                MyReport(2, i) = Math.Round(sens.z, 3)
                            End If
                        End If
                        If (rdss IsNot Nothing) Then
                            MyReport(3, i) = rdss.MyDate.ToString
                            MyReport(4, i) = Math.Round(rdss.READ(CNT_svw).VALUE, 3)
                            MyReport(5, i) = Math.Round(rdss.READ(CNT_svw).DELTA, 2)
                        Else
                            MyReport(3, i) = " "
                            MyReport(4, i) = " "
                            MyReport(5, i) = " "
                        End If
                    End If
                Next

            Next

            GenerateTable_WaterLevel = MyReport
        End Function


        ''' <summary>
        ''' Builds the rebar table: collections of general type 12, one row per channel of type 15.
        ''' Its seven columns hold the raw reading, a strain-labelled value and a force taken from
        ''' processed data.
        ''' </summary>
        Public Shared Function GenerateTable_RebarForce(ByRef L As List(Of SensorCollection)) As String(,)


            If (L.Count = 0) Then Return Nothing

            Dim i, ii As Integer

            Dim A As New List(Of Integer)
            A = ReturnIndexListBasedOnGeneralType(L, 12)

            Dim cnt As Integer = -1

            For ii = 0 To (A.Count - 1)

                Dim LCHN As New List(Of Integer)
                LCHN = L(A(ii)).ReturnMatchingSensorIndexList(15)
                If (LCHN IsNot Nothing) Then
                    cnt = cnt + LCHN.Count
                End If

            Next


            cnt = cnt + 2 ' for header


            Dim MyReport(,) As String
            ReDim MyReport(6, cnt)

            i = 0
            MyReport(0, i) = "Node" : MyReport(1, i) = "Channel" : MyReport(2, i) = "Position"
            MyReport(3, i) = "Last" : MyReport(4, i) = "Dx" : MyReport(5, i) = "Strain" : MyReport(6, i) = "Force" : i = i + 1
            MyReport(0, i) = "Name" : MyReport(1, i) = "Name" : MyReport(2, i) = UnitDescribeString(MySite.UnitsDepth)
            MyReport(3, i) = "Reading" : MyReport(4, i) = "mm" : MyReport(5, i) = "%" : MyReport(6, i) = "kN"
            ' The strain column stays in percent in both unit systems; only the displacement and
            ' force labels change.
            If (MySite.UnitsDepth = 1) Then
                MyReport(4, i) = "in" : MyReport(6, i) = "kips"
            End If

            For ii = 0 To (A.Count - 1)

                Dim sens As SensorCollection = L(A(ii))
                Dim CNT_svw = -1
                For Each s As SensorChannel In sens.Sensors
                    CNT_svw = CNT_svw + 1
                    If (s.TYPE = 15) Then
                        i = i + 1
                        MyReport(0, i) = sens.Name
                        Dim rdss As SensorCompleteReading = sens.GetLastReading()
                        MyReport(1, i) = s.Name
                        ' Position uses the depth, else the collection's z. The channel's own
                        ' coordinates are not consulted here.
                        If (s.HasDepth) Then
                            MyReport(2, i) = Math.Round(s.Depth, 3)
                        Else
                            MyReport(2, i) = Math.Round(sens.z, 3)
                        End If
                        If (rdss IsNot Nothing) Then
                            MyReport(3, i) = rdss.MyDate.ToString
                            ' The raw value is written without rounding, unlike the value column
                            ' beside it.
                            MyReport(4, i) = rdss.READ(CNT_svw).RAW
                            MyReport(5, i) = Math.Round(rdss.READ(CNT_svw).VALUE, 3)
                            ' The processed-data channel is looked up from the channel's position
                            ' in Sensors. A negative index means there is none, and the force cell
                            ' is blanked.
                            Dim CH_PROC As Integer = sens.ReturnProcessedResultChannelIndex(CNT_svw)
                            If (CH_PROC >= 0) Then
                                ' Takes the last element of that processed series, since
                                ' GetUpperBound(0) is its final index. This force comes from the
                                ' collection's ProcessedData, not from rdss.
                                MyReport(6, i) = sens.ProcessedData(CH_PROC).val(sens.ProcessedData(CH_PROC).val.GetUpperBound(0))
                            Else
                                MyReport(6, i) = " "
                            End If
                        Else
                            MyReport(4, i) = " "
                            MyReport(5, i) = " "
                            MyReport(6, i) = " "
                        End If
                    End If
                Next

            Next

            GenerateTable_RebarForce = MyReport
        End Function

        ''' <summary>
        ''' Builds the slough-meter table: collections of general type 10, one row per channel of
        ''' type 20, with five columns ending in an on/off state.
        ''' </summary>
        Public Shared Function GenerateTable_SloughMeter(ByRef L As List(Of SensorCollection)) As String(,)


            If (L.Count = 0) Then Return Nothing

            Dim i, ii As Integer

            Dim A As New List(Of Integer)
            ' General type 10 is paired with channel type 20 here, as it is in DrawPlan.
            A = ReturnIndexListBasedOnGeneralType(L, 10)

            Dim cnt As Integer = -1

            For ii = 0 To (A.Count - 1)

                Dim LCHN As New List(Of Integer)
                LCHN = L(A(ii)).ReturnMatchingSensorIndexList(20)
                If (LCHN IsNot Nothing) Then
                    cnt = cnt + LCHN.Count
                End If

            Next


            cnt = cnt + 2 ' for header


            Dim MyReport(,) As String
            ' Five columns, 0 to 4. No numeric value column is kept, only the state.
            ReDim MyReport(4, cnt)

            i = 0
            MyReport(0, i) = "Node" : MyReport(1, i) = "Channel" : MyReport(2, i) = "Position"
            MyReport(3, i) = "Last" : MyReport(4, i) = "Condition" : i = i + 1
            MyReport(0, i) = "Name" : MyReport(1, i) = "Name" : MyReport(2, i) = UnitDescribeString(MySite.UnitsDepth)
            ' The state column has no unit, so this table has no imperial branch.
            MyReport(3, i) = "Reading" : MyReport(4, i) = "On-Off"

            For ii = 0 To (A.Count - 1)

                Dim sens As SensorCollection = L(A(ii))
                Dim CNT_svw = -1
                For Each s As SensorChannel In sens.Sensors
                    CNT_svw = CNT_svw + 1
                    If (s.TYPE = 20) Then
                        i = i + 1
                        MyReport(0, i) = sens.Name
                        Dim rdss As SensorCompleteReading = sens.GetLastReading()
                        MyReport(1, i) = s.Name
                        If (s.HasDepth) Then
                            MyReport(2, i) = Math.Round(s.Depth, 3)
                        Else
                            MyReport(2, i) = Math.Round(sens.z, 3)
                        End If
                        If (rdss IsNot Nothing) Then
                            MyReport(3, i) = rdss.MyDate.ToString
                            ' A value of exactly zero reads OFF, and every other value, including
                            ' negatives, reads On. No rounding is applied before the test.
                            If (rdss.READ(CNT_svw).VALUE = 0) Then
                                MyReport(4, i) = "OFF"
                            Else
                                MyReport(4, i) = "On"
                            End If
                        Else
                            MyReport(3, i) = " "
                            MyReport(4, i) = " "
                        End If
                    End If
                Next

            Next

            GenerateTable_SloughMeter = MyReport
        End Function


        ''' <summary>
        ''' Draws this collection on a plan view, dispatching on GeneralType. Types 1, 2, 4 and 6
        ''' use their own routines and receive the reference point and pixel-placement arguments.
        ''' The other types call DrawPositionedChannelsBasedOnTypePlan with a channel type, a colour
        ''' and the graph and project settings, and Xref, Yref, OptBlack and the pixel arguments are
        ''' not passed on.
        ''' </summary>
        Public Sub DrawPlan(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xref As Double, ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, OptBlack As Boolean, MarkSize As Integer, ByRef OptUsePixels As Boolean, Xpixel1 As Integer, Ypixel1 As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation)
            Select Case Me.GeneralType

                Case 1
                    Me.DrawTiltMeterPlan(g, Xo, Yo, Xref, Yref, Scale, AxAngle, OptBlack, MarkSize, OptUsePixels, Xpixel1, Ypixel1)
                Case 2
                    Me.DrawLoadCellPlan(g, Xo, Yo, Xref, Yref, Scale, AxAngle, OptBlack, MarkSize, OptUsePixels, Xpixel1, Ypixel1)
                Case 6
                    Me.DrawCrackMeterPlan(g, Xo, Yo, Xref, Yref, Scale, AxAngle, OptBlack, MarkSize, OptUsePixels, Xpixel1, Ypixel1)
                Case 4
                    Me.DrawPressureCellPlan(g, Xo, Yo, Xref, Yref, Scale, AxAngle, OptBlack, MarkSize, OptUsePixels, Xpixel1, Ypixel1)

                Case 7
                    ' The channel type passed follows the tables' pairing: general type 5 with 13,
                    ' 10 with 20, 11 and 13 with SHAPE_TYPE_RECT_FILL_X, and 12 with 15. General
                    ' type 9 draws only channel type 9, not 10 or 11, and general type 7 uses
                    ' channel type 8.
                    Me.DrawPositionedChannelsBasedOnTypePlan(g, 8, Scale, Xo, Yo, AxAngle, MarkSize, MyG, MyI, 7, True, System.Drawing.Color.White, False, Nothing)
                Case 5
                    Me.DrawPositionedChannelsBasedOnTypePlan(g, 13, Scale, Xo, Yo, AxAngle, MarkSize, MyG, MyI, 4, True, System.Drawing.Color.LightBlue, False, Nothing)
                Case 10
                    Me.DrawPositionedChannelsBasedOnTypePlan(g, 20, Scale, Xo, Yo, AxAngle, MarkSize, MyG, MyI, 4, True, System.Drawing.Color.White, False, Nothing)
                Case 8
                    Me.DrawPositionedChannelsBasedOnTypePlan(g, 0, Scale, Xo, Yo, AxAngle, MarkSize, MyG, MyI, 0, True, System.Drawing.Color.Violet, False, Nothing)
                Case 11

                    Me.DrawPositionedChannelsBasedOnTypePlan(g, SensorCollection.SHAPE_TYPE_RECT_FILL_X, Scale, Xo, Yo, AxAngle, MarkSize, MyG, MyI, 9, True, System.Drawing.Color.Green, False, Nothing)
                Case 13
                    Me.DrawPositionedChannelsBasedOnTypePlan(g, SensorCollection.SHAPE_TYPE_RECT_FILL_X, Scale, Xo, Yo, AxAngle, MarkSize, MyG, MyI, 7, False, System.Drawing.Color.LightGreen, False, Nothing)
                Case 0
                    ' For general type 0, the channel type is -1, and an explicit list of 4, 0 and
                    ' 6 is passed together with the collection's own MyColor instead of a fixed
                    ' colour.
                    Dim L As New List(Of Integer)
                    L.Add(4)
                    L.Add(0)
                    L.Add(6)

                    Me.DrawPositionedChannelsBasedOnTypePlan(g, -1, Scale, Xo, Yo, AxAngle, MarkSize, MyG, MyI, 2, True, MyColor, True, L)
                Case 3
                    Me.DrawPositionedChannelsBasedOnTypePlan(g, 12, Scale, Xo, Yo, AxAngle, MarkSize, MyG, MyI, 6, True, System.Drawing.Color.DarkGreen, False, Nothing)

                Case 12
                    Me.DrawPositionedChannelsBasedOnTypePlan(g, 15, Scale, Xo, Yo, AxAngle, MarkSize, MyG, MyI, 7, True, System.Drawing.Color.Red, False, Nothing)

                Case 9
                    Me.DrawPositionedChannelsBasedOnTypePlan(g, 9, Scale, Xo, Yo, AxAngle, MarkSize, MyG, MyI, 7, True, System.Drawing.Color.Orange, False, Nothing)

                ' Any other general type draws nothing.
                Case Else
            End Select

        End Sub
    End Class


End Module
End Namespace
