' Tracks the extremes of inclinometer readings inside one elevation band, or over all elevations:
' the maximum, minimum and largest-magnitude values of the CumA, RotA, CumB, RotB, Da and Db
' series, plus the position where PolarDX peaks. Reset clears the results; GenererateFromReading
' then folds each reading into them, and GenerateFromReadings runs that over a whole set of
' readings. SetTimeRates compares two zones that have both been filled this way and turns their
' difference into rates per day. WriteToXML and ReadFromXML store the zone settings and its three
' TimeGraph arrays, and CopyTo duplicates them. PolarGraph gathers, for one zone index, the
' position each counted reading of an Inclino recorded.
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_InclinoViewer

    Partial Public Class MaxMin_Zone

#Region "Properties"

        ' THIS WILL EITHER REFERENCE THE READING DATA OR COME FROM A NEW SAVED XML DATA SET
        ''' =====MAX MIN ZONES ====================

        ''' ========= VARIABLES COMMONLY ASSOCIATED WITH POLAR========


#Region "Graphs"

#End Region

#End Region

        ''' <summary>
        ''' IsUserB picks the element name, MaxMinZoneUser or MaxMinZone. The child element names
        ''' must match the cases in ReadFromXML. Booleans and doubles become text through implicit
        ''' string conversion, and ReadFromXML turns them back with CBool and CDbl.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As XmlWriter, ByRef iD As String, ByRef IsUserB As Boolean)

            If IsUserB = False Then
                ' Start Inclino serialization to Xml
                x.WriteStartElement("MaxMinZone")
            Else
                ' Start Inclino serialization to Xml
                x.WriteStartElement("MaxMinZoneUser")
            End If

            x.WriteAttributeString("id", iD)

            ' Write Fundamental Classes to XML
            x.WriteElementString("ObtainFromXML", ObtainedFromXML)
            x.WriteElementString("IncludeAll", IncludeAll)
            x.WriteElementString("IncludeAllReadings", IncludeAllReadings)
            x.WriteElementString("Ztop", Ztop)
            x.WriteElementString("Zbot", Zbot)

            ' Each group is stored as its array upper bound, not its count, and -1 means the array
            ' is Nothing. For example, four standard graphs write MyGraphsNo = 3.
            Dim MyGrUB As Integer = -1
            Dim MyRateGrUB As Integer = -1
            Dim MyUseGrUB As Integer = -1

            If MyGraphs Is Nothing = False Then MyGrUB = MyGraphs.GetUpperBound(0)
            If MyRateGraphs Is Nothing = False Then MyRateGrUB = MyRateGraphs.GetUpperBound(0)
            If MyUserGraphs Is Nothing = False Then MyUseGrUB = MyUserGraphs.GetUpperBound(0)

            x.WriteElementString("MyGraphsNo", MyGrUB)
            x.WriteElementString("MyRateGraphsNo", MyRateGrUB)
            x.WriteElementString("MyUserGraphsNo", MyUseGrUB)

            ' A group element is written only when its array exists, so a missing array leaves
            ' only its -1 count in the XML.
            If MyGrUB >= 0 Then

                x.WriteStartElement("MyGraphs")
                x.WriteAttributeString("id", "Standard")

                For I As Integer = 0 To MyGrUB
                    ' Each TimeGraph writes its own element and receives its array index.
                    ' ReadFromXML puts the graphs back in the same document order.
                    MyGraphs(I).WriteToXML(x, I)
                Next

                x.WriteEndElement()

            End If
            If MyRateGrUB >= 0 Then
                x.WriteStartElement("MyRateGraphs")
                x.WriteAttributeString("id", "TimeRate")

                For I As Integer = 0 To MyRateGrUB
                    MyRateGraphs(I).WriteToXML(x, I)
                Next
                x.WriteEndElement()

            End If
            If MyUseGrUB >= 0 Then
                x.WriteStartElement("MyUserGraphs")

                x.WriteAttributeString("id", "User")

                For I As Integer = 0 To MyUseGrUB
                    MyUserGraphs(I).WriteToXML(x, I)
                Next
                x.WriteEndElement()

            End If

            ' Finish Inclino serialization to Xml
            x.WriteEndElement()

        End Sub

        ''' <summary>
        ''' xL holds the child nodes of one zone element. Because of On Error Resume Next, a value
        ''' that fails to convert, or a graph index past the array, skips only that statement; the
        ''' field keeps its previous value and reading goes on. The three graph arrays are cleared
        ''' and MyPolar is replaced before any node is read.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xL As XmlNodeList)
            On Error Resume Next
            Dim N As XmlNode
            Dim GrI, RateGrI, UserGrI As Integer
            Dim MyGrUB As Integer = -1
            Dim MyRateGrUB As Integer = -1
            Dim MyUseGrUB As Integer = -1
            GrI = -1
            RateGrI = -1
            UserGrI = -1

            MyGraphs = Nothing
            MyRateGraphs = Nothing
            MyUserGraphs = Nothing
            MyPolar = New PolarGraph

            For Each N In xL
                Select Case N.LocalName
                    Case "ObtainFromXML"
                        ObtainedFromXML = CBool(N.InnerText)
                        ' The stored text is read and then overridden, so every zone loaded here
                        ' reports ObtainedFromXML = True.
                        ObtainedFromXML = True
                    Case "IncludeAll"
                        IncludeAll = CBool(N.InnerText)
                    Case "IncludeAllReadings"
                        IncludeAllReadings = CBool(N.InnerText)
                    Case "Ztop"
                        Ztop = CDbl(N.InnerText)
                    Case "Zbot"
                        Zbot = CDbl(N.InnerText)
                    Case "MyGraphsNo"
                        MyGrUB = CInt(N.InnerText)
                        ' The array is allocated when its count node is seen. This only works
                        ' because WriteToXML writes MyGraphsNo before the MyGraphs group. A value
                        ' of -1 leaves the array Nothing.
                        If MyGrUB >= 0 Then ReDim MyGraphs(MyGrUB)
                    Case "MyRateGraphsNo"
                        MyRateGrUB = CInt(N.InnerText)
                        If MyRateGrUB >= 0 Then ReDim MyRateGraphs(MyRateGrUB)
                    Case "MyUserGraphsNo"
                        MyUseGrUB = CInt(N.InnerText)
                        If MyUseGrUB >= 0 Then ReDim MyUserGraphs(MyUseGrUB)
                    Case "MyGraphs"
                        Dim GrList As XmlNodeList = N.ChildNodes
                        GrI = -1
                        Dim GrChildren As XmlNodeList
                        Dim GrNode As XmlNode
                        For Each GrNode In GrList
                            GrI += 1
                            GrChildren = GrNode.ChildNodes
                            ' Each child element gets a fresh TimeGraph(0), which then fills
                            ' itself from that element's own children.
                            MyGraphs(GrI) = New TimeGraph(0)
                            MyGraphs(GrI).ReadFromXML(GrChildren)
                        Next
                    Case "MyRateGraphs"
                        Dim RateList As XmlNodeList = N.ChildNodes
                        RateGrI = -1
                        Dim RateChildren As XmlNodeList
                        Dim RateNode As XmlNode
                        For Each RateNode In RateList
                            RateGrI += 1
                            RateChildren = RateNode.ChildNodes
                            MyRateGraphs(RateGrI) = New TimeGraph(0)
                            MyRateGraphs(RateGrI).ReadFromXML(RateChildren)
                        Next
                    Case "MyUserGraphs"
                        Dim UserList As XmlNodeList = N.ChildNodes
                        UserGrI = -1
                        Dim UserChildren As XmlNodeList
                        For Each UserNode As XmlNode In UserList
                            UserGrI += 1
                            UserChildren = UserNode.ChildNodes
                            MyUserGraphs(UserGrI) = New TimeGraph(0)
                            MyUserGraphs(UserGrI).ReadFromXML(UserChildren)
                        Next
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Test with highest and lossest ABS
        ''' 
        ''' could also check with depth
        ''' </summary>
        ''' <param name="R"></param>
        Public Sub GenererateFromReading(ByRef R As Reading, resetValsB As Boolean)
            ' With resetValsB False, the existing extremes are kept and extended; this is how
            ' GenerateFromReadings builds one envelope over many readings. Reset sets both Max and
            ' Min to 0, so the range always contains zero. For example, a series of all-positive
            ' values leaves Min at 0.
            If resetValsB = True Then Reset()
            Dim I As Integer
            Dim UB As Integer

            ' A disregarded reading adds nothing, but the ABS values below are still recomputed
            ' from the current extremes.
            If R.disregardReading = True Then
            ElseIf IncludeAll = True Then
                ' The loop bound comes from EL. CumA, RotA, CumB, RotB, Da, Db, PolarDX, Xpos,
                ' Ypos and Z must each have at least as many entries.
                UB = R.EL.GetUpperBound(0)
                For I = 0 To UB
                    CumA_Max = Math.Max(CumA_Max, R.CumA(I))
                    CumA_Min = Math.Min(CumA_Min, R.CumA(I))
                    RotA_Max = Math.Max(RotA_Max, R.RotA(I))
                    RotA_Min = Math.Min(RotA_Min, R.RotA(I))
                    CumB_Max = Math.Max(CumB_Max, R.CumB(I))
                    CumB_Min = Math.Min(CumB_Min, R.CumB(I))
                    RotB_Max = Math.Max(RotB_Max, R.RotB(I))
                    RotB_Min = Math.Min(RotB_Min, R.RotB(I))
                    Da_Max = Math.Max(Da_Max, R.Da(I))
                    Da_Min = Math.Min(Da_Min, R.Da(I))
                    Db_Max = Math.Max(Db_Max, R.Db(I))
                    Db_Min = Math.Min(Db_Min, R.Db(I))

                    ' Only a strictly larger PolarDX replaces the stored point, so on a tie the
                    ' earlier index wins. After a Reset, PolarMax starts at 0, so a value of zero
                    ' or below never records a position.
                    If R.PolarDX(I) > PolarMax Then
                        PolarCritZ = R.EL(I)
                        Xpos = R.Xpos(I)
                        Ypos = R.Ypos(I)
                        Depth = R.Z(I)
                        PolarMax = R.PolarDX(I)
                    End If

                Next
            Else
                UB = R.EL.GetUpperBound(0)
                For I = 0 To UB
                    ' Both limits are inclusive, with Ztop as the upper bound. With Ztop = 10 and
                    ' Zbot = 5, EL = 10 counts and EL = 4.9 does not. If Ztop is below Zbot, no
                    ' point counts.
                    If R.EL(I) <= Ztop And R.EL(I) >= Zbot Then
                        CumA_Max = Math.Max(CumA_Max, R.CumA(I))
                        CumA_Min = Math.Min(CumA_Min, R.CumA(I))
                        RotA_Max = Math.Max(RotA_Max, R.RotA(I))
                        RotA_Min = Math.Min(RotA_Min, R.RotA(I))
                        CumB_Max = Math.Max(CumB_Max, R.CumB(I))
                        CumB_Min = Math.Min(CumB_Min, R.CumB(I))
                        RotB_Max = Math.Max(RotB_Max, R.RotB(I))
                        RotB_Min = Math.Min(RotB_Min, R.RotB(I))
                        Da_Max = Math.Max(Da_Max, R.Da(I))
                        Da_Min = Math.Min(Da_Min, R.Da(I))
                        Db_Max = Math.Max(Db_Max, R.Db(I))
                        Db_Min = Math.Min(Db_Min, R.Db(I))

                        If R.PolarDX(I) > PolarMax Then
                            PolarCritZ = R.EL(I)
                            Xpos = R.Xpos(I)
                            Ypos = R.Ypos(I)
                            Depth = R.Z(I)
                            PolarMax = R.PolarDX(I)

                        End If

                    End If
                Next

            End If
            ' ABS is the larger of |Min| and Max. For example, Min = -3.2 and Max = 2.5 give 3.2.
            ' Max is not wrapped in Abs, which holds up because Reset keeps Max at 0 or above.
            CumA_ABS = Math.Max(Math.Abs(CumA_Min), CumA_Max)
            RotA_ABS = Math.Max(Math.Abs(RotA_Min), RotA_Max)
            CumB_ABS = Math.Max(Math.Abs(CumB_Min), CumB_Max)
            RotB_ABS = Math.Max(Math.Abs(RotB_Min), RotB_Max)
            Da_ABS = Math.Max(Math.Abs(Da_Min), Da_Max)
            Db_ABS = Math.Max(Math.Abs(Db_Min), Db_Max)
        End Sub

        ''' <summary>
        ''' Only the four values that define the band and the reading selection are copied. Results,
        ''' rates and graphs are left alone.
        ''' </summary>
        Public Sub CopySettingsFrom(ByRef Z As MaxMin_Zone)
            IncludeAll = Z.IncludeAll
            IncludeAllReadings = Z.IncludeAllReadings
            Zbot = Z.Zbot
            Ztop = Z.Ztop
        End Sub


        ''' <summary>
        ''' Reset runs once, and each counted reading then adds to the same extremes, so the result
        ''' is the envelope over all of them. When IncludeAllReadings is False, readings whose
        ''' isIncluded flag is False are also skipped.
        ''' </summary>
        Public Sub GenerateFromReadings(ByRef R() As Reading)
            ' THIS IS TO CALCULATE THE EXTREME VALUE INSIDE A BORDER "EXTREME VALUE"
            ' GENERATED FROM DA AND DB FROM PREVIOUS VALUE
            Reset()
            If IncludeAllReadings = True Then
                Dim UB As Integer = R.GetUpperBound(0)

                For I As Integer = 0 To UB
                    If R(I).disregardReading = True Then Continue For
                    GenererateFromReading(R(I), False)


                Next


            Else
                Dim UB As Integer = R.GetUpperBound(0)

                For I As Integer = 0 To UB
                    If R(I).isIncluded = False Then Continue For
                    If R(I).disregardReading = True Then Continue For
                    GenererateFromReading(R(I), False)


                Next

            End If

        End Sub

        ''' <summary>
        ''' The codes run in blocks of three (Max, Min, ABS): 0–2 CumA, 3–5 RotA, 6–8 CumB, 9–11
        ''' RotB, 12–14 Da, 15–17 Db. Codes 18–24 return the rates set by SetTimeRates. Any other
        ''' code leaves the function at its default of 0. SetDefaultTimeGraphs uses this numbering:
        ''' 2, 8 and 5 are the ABS codes for CumA, CumB and RotA.
        ''' </summary>
        Public Function ReturnZoneVal(ByRef type As Integer) As Double
            ' we are returning threse values...
            Select Case type
                Case 0
                    ReturnZoneVal = CumA_Max
                Case 1
                    ReturnZoneVal = CumA_Min
                Case 2
                    ReturnZoneVal = CumA_ABS
                Case 6
                    ReturnZoneVal = CumB_Max
                Case 7
                    ReturnZoneVal = CumB_Min
                Case 8
                    ReturnZoneVal = CumB_ABS
                Case 3
                    ReturnZoneVal = RotA_Max
                Case 4
                    ReturnZoneVal = RotA_Min
                Case 5
                    ReturnZoneVal = RotA_ABS
                Case 9
                    ReturnZoneVal = RotB_Max
                Case 10
                    ReturnZoneVal = RotB_Min
                Case 11
                    ReturnZoneVal = RotB_ABS
                Case 12
                    ReturnZoneVal = Da_Max
                Case 13
                    ReturnZoneVal = Da_Min
                Case 14
                    ReturnZoneVal = Da_ABS
                Case 15
                    ReturnZoneVal = Db_Max
                Case 16
                    ReturnZoneVal = Db_Min
                Case 17
                    ReturnZoneVal = Db_ABS

                Case 18
                    ReturnZoneVal = Rate_CumA
                Case 19
                    ReturnZoneVal = Rate_CumB
                Case 20
                    ReturnZoneVal = Rate_RotA
                Case 21
                    ReturnZoneVal = Rate_RotB
                Case 22
                    ReturnZoneVal = Rate_X
                Case 23
                    ReturnZoneVal = Rate_Y
                Case 24
                    ReturnZoneVal = Rate_Polar

            End Select


        End Function


        ''' <summary>
        ''' PolarCritZ falls back to Ztop, so a zone where no point had a positive PolarDX still
        ''' reports an elevation. Zone rates are cleared together with the extremes.
        ''' </summary>
        Public Sub Reset()
            CumA_Max = 0 : CumA_Min = 0 : CumA_ABS = 0
            RotA_Max = 0 : RotA_Min = 0 : RotA_ABS = 0
            CumB_Max = 0 : CumB_Min = 0 : CumB_ABS = 0
            RotB_Max = 0 : RotB_Min = 0 : RotB_ABS = 0
            Da_Max = 0 : Da_Min = 0 : Da_ABS = 0
            Db_Max = 0 : Db_Min = 0 : Db_ABS = 0
            Xpos = 0 : Ypos = 0 : Depth = 0

            PolarMax = 0 : PolarTheta = 0
            PolarCritZ = Ztop
            ResetTimeRates()
        End Sub

        ''' <summary>
        ''' ReDim Preserve sets MyGraphs to exactly four slots: it creates the array when it is
        ''' Nothing and drops entries past index 3. A graph that already exists keeps its other
        ''' settings; only its Type is overwritten.
        ''' </summary>
        Public Sub SetDefaultTimeGraphs()
            ReDim Preserve MyGraphs(3)
            If MyGraphs(0) Is Nothing Then
                MyGraphs(0) = New TimeGraph(2)
            Else
                MyGraphs(0).Type = 2
            End If
            If MyGraphs(1) Is Nothing Then
                MyGraphs(1) = New TimeGraph(8)
            Else
                MyGraphs(1).Type = 8
            End If
            If MyGraphs(2) Is Nothing Then
                MyGraphs(2) = New TimeGraph(5)
            Else
                MyGraphs(2).Type = 5
            End If
            If MyGraphs(3) Is Nothing Then
                MyGraphs(3) = New TimeGraph(Type_RotB_ABS)
            Else
                MyGraphs(3).Type = Type_RotB_ABS
            End If

            ' The seven rate graphs follow the same order as the Rate_ fields that ResetTimeRates
            ' clears: CumA, CumB, RotA, RotB, X, Y, Polar.
            ReDim Preserve MyRateGraphs(6)
            If MyRateGraphs(0) Is Nothing Then
                MyRateGraphs(0) = New TimeGraph(Type_Rate_CumA)
            Else
                MyRateGraphs(0).Type = Type_Rate_CumA
            End If
            If MyRateGraphs(1) Is Nothing Then
                MyRateGraphs(1) = New TimeGraph(Type_Rate_CumB)
            Else
                MyRateGraphs(1).Type = Type_Rate_CumB
            End If
            If MyRateGraphs(2) Is Nothing Then
                MyRateGraphs(2) = New TimeGraph(Type_Rate_RotA)
            Else
                MyRateGraphs(2).Type = Type_Rate_RotA
            End If
            If MyRateGraphs(3) Is Nothing Then
                MyRateGraphs(3) = New TimeGraph(Type_Rate_RotB)
            Else
                MyRateGraphs(3).Type = Type_Rate_RotB
            End If
            If MyRateGraphs(4) Is Nothing Then
                MyRateGraphs(4) = New TimeGraph(Type_Rate_X)
            Else
                MyRateGraphs(4).Type = Type_Rate_X
            End If
            If MyRateGraphs(5) Is Nothing Then
                MyRateGraphs(5) = New TimeGraph(Type_Rate_Y)
            Else
                MyRateGraphs(5).Type = Type_Rate_Y
            End If
            If MyRateGraphs(6) Is Nothing Then
                MyRateGraphs(6) = New TimeGraph(Type_Rate_Polar)
            Else
                MyRateGraphs(6).Type = Type_Rate_Polar
            End If
        End Sub

        Public Sub ResetTimeRates()

            Rate_CumA = 0
            Rate_CumB = 0
            Rate_Polar = 0
            Rate_RotA = 0
            Rate_RotB = 0
            Rate_X = 0
            Rate_Y = 0
        End Sub
        ''' <summary>
        ''' Z1 is the earlier zone and Me the later one, and both must already be generated.
        ''' ToOADate counts in days, so the rates are per day. If DT2 is not after DT1, every rate
        ''' stays 0.
        ''' </summary>
        Public Sub SetTimeRates(ByRef Z1 As MaxMin_Zone, ByRef DT1 As Date, ByRef DT2 As Date)
            ResetTimeRates()

            Dim DD As Double = DT2.ToOADate - DT1.ToOADate


            If DD > 0 Then
                ' THE VALUE MIN AND MAX ARE ALREADY SET UP
                Dim D1 As Double
                Dim D2 As Double

                ' Each rate compares the value ReturnGreaterABSvalue picks from the Max and Min of
                ' the two zones.
                D1 = MOD_InclinoViewer.ReturnGreaterABSvalue(Z1.CumA_Max, Z1.CumA_Min)
                D2 = MOD_InclinoViewer.ReturnGreaterABSvalue(Me.CumA_Max, Me.CumA_Min)
                Rate_CumA = (D2 - D1) / DD


                D1 = MOD_InclinoViewer.ReturnGreaterABSvalue(Z1.CumB_Max, Z1.CumB_Min)
                D2 = MOD_InclinoViewer.ReturnGreaterABSvalue(Me.CumB_Max, Me.CumB_Min)
                Rate_CumB = (D2 - D1) / DD

                D1 = MOD_InclinoViewer.ReturnGreaterABSvalue(Z1.RotA_Max, Z1.RotA_Min)
                D2 = MOD_InclinoViewer.ReturnGreaterABSvalue(Me.RotA_Max, Me.RotA_Min)
                Rate_RotA = (D2 - D1) / DD

                D1 = MOD_InclinoViewer.ReturnGreaterABSvalue(Z1.RotB_Max, Z1.RotB_Min)
                D2 = MOD_InclinoViewer.ReturnGreaterABSvalue(Me.RotB_Max, Me.RotB_Min)
                Rate_RotB = (D2 - D1) / DD

                D1 = Z1.Xpos
                D2 = Me.Xpos
                ' For example, Xpos going from 1.0 to 1.5 over 2 days gives Rate_X = 0.25.
                Rate_X = (D2 - D1) / DD
                D1 = Z1.Ypos
                D2 = Me.Ypos
                Rate_Y = (D2 - D1) / DD

                ' The polar rate is the straight-line distance between the two critical positions
                ' divided by the days, so it is never negative. For example, dx = 3 and dy = 4
                ' over 10 days give 0.5.
                D1 = Math.Sqrt((Xpos - Z1.Xpos) ^ 2 + (Ypos - Z1.Ypos) ^ 2)
                Rate_Polar = D1 / DD

            End If
        End Sub

        ''' <summary>
        ''' W2 is passed ByRef, so a Nothing target is created here and handed back to the caller.
        ''' Graphs are copied one by one into new TimeGraph objects, so the two zones share no
        ''' graph. Extremes, rates and positions are not copied.
        ''' </summary>
        Public Sub CopyTo(ByRef W2 As MaxMin_Zone)
            ' THIS SUB DOES NOT COPY CRITCAL VARIABLES LIKE THETA AND FORCEANGLE
            ' THERE IS NEITHER COPY TO NOR COPY FROM THAT DOES THIS.
            If W2 Is Nothing Then W2 = New MOD_InclinoViewer.MaxMin_Zone

            W2.IncludeAll = IncludeAll
            W2.IncludeAllReadings = IncludeAllReadings
            W2.ObtainedFromXML = ObtainedFromXML

            W2.Ztop = Me.Ztop
            W2.Zbot = Me.Zbot

            Dim I As Integer
            Dim UB As Integer

            If MyGraphs Is Nothing Then
                W2.MyGraphs = Nothing
            Else
                UB = MyGraphs.GetUpperBound(0)
                ReDim W2.MyGraphs(UB)
                For I = 0 To UB
                    W2.MyGraphs(I) = New MOD_InclinoViewer.TimeGraph(0)
                    MyGraphs(I).CopyTo(W2.MyGraphs(I))
                Next
            End If

            If MyRateGraphs Is Nothing Then
                W2.MyRateGraphs = Nothing
            Else
                UB = MyRateGraphs.GetUpperBound(0)
                ReDim W2.MyRateGraphs(UB)
                For I = 0 To UB
                    W2.MyRateGraphs(I) = New MOD_InclinoViewer.TimeGraph(0)
                    MyRateGraphs(I).CopyTo(W2.MyRateGraphs(I))
                Next
            End If

            If MyUserGraphs Is Nothing Then
                W2.MyUserGraphs = Nothing
            Else
                UB = MyUserGraphs.GetUpperBound(0)
                ReDim W2.MyUserGraphs(UB)
                For I = 0 To UB
                    W2.MyUserGraphs(I) = New MOD_InclinoViewer.TimeGraph(0)
                    MyUserGraphs(I).CopyTo(W2.MyUserGraphs(I))
                Next
            End If

            ' The source gets an empty PolarGraph if it had none, while the copy always receives a
            ' new empty PolarGraph rather than the source's data.
            If MyPolar Is Nothing Then MyPolar = New MOD_InclinoViewer.PolarGraph

            W2.MyPolar = New PolarGraph

        End Sub

        ''' <summary>
        ''' W2 is reallocated, so every slot starts as Nothing and CopyTo creates each zone. Every
        ''' element of W1 must be non-Nothing. The method does not use Me.
        ''' </summary>
        Public Sub Copy(ByRef W1() As MOD_InclinoViewer.MaxMin_Zone, ByRef W2() As MOD_InclinoViewer.MaxMin_Zone)
            If W1 Is Nothing Then
                W2 = Nothing
            Else
                Dim I As Integer
                Dim UB As Integer = W1.GetUpperBound(0)
                ReDim W2(UB)
                For I = 0 To UB
                    W1(I).CopyTo(W2(I))
                Next
            End If
        End Sub

        ''' <summary>
        ''' Both limits move by DZ, so the band keeps its width. For example, Ztop 10 and Zbot 5
        ''' with DZ = -2 become 8 and 3. The results are not recomputed.
        ''' </summary>
        Public Sub MoveMyElevations(ByRef DZ As Double)
            With Me
                .Zbot += DZ
                .Ztop += DZ
            End With
        End Sub

        ''' <summary>
        ''' Produces a list label. For example, i = 2 with Ztop = 10.12345 gives "2: Ztop= 10.123,
        ''' Zbot= …", rounded to three decimals.
        ''' </summary>
        Public Function ReturnStringDescribe(ByVal i As Integer) As String
            ReturnStringDescribe = CStr(i) & ": All elevations"
            If IncludeAll = False Then ReturnStringDescribe = CStr(i) & ": Ztop= " & CStr(Math.Round(Ztop, 3)) & ", Zbot= " & CStr(Math.Round(Zbot, 3))

        End Function

        ''' <summary>
        ''' With an inclinometer if it is re-aligned without correcting the angular readings. 
        ''' THere is a preferred angle. (Usually with an angle of incline, or with a borehole distortion angle)
        ''' This determines that angle from the reading with the largest distance traveled.
        ''' </summary>
        Public Function DetermineCriticalAngle(ByRef R As Reading, ByRef MyI As Inclino) As Double
            ' alpha is in degrees and becomes radians. The A axis points at angle90, and the B
            ' axis is 90° clockwise from it. With alpha = 0, angle90 = π/2 and angleF = 0, so the
            ' x component is CumB and the y component is CumA.
            Dim angle90 As Double = Math.PI / 2.0# - MyI.alpha * Math.PI / 180.0#
            Dim angleF As Double = angle90 - (Math.PI / 2.0#)
            ' If no point has a nonzero displacement, the A-axis direction angle90 is returned.
            Dim FA As Double = angle90

            Dim r1 As Double                          ' largest distance traveled
            Dim upx1 As Double                        ' u' x component
            Dim upy1 As Double                        ' u' y component
            Dim cr As Double                          ' distance traveled
            Dim cupx As Double                        ' u' x component
            Dim cupy As Double                        ' u' y component
            Dim I, n As Integer

            n = R.EL.GetUpperBound(0)
            r1 = 0.0#                           ' start with the smallest possible radius

            ' This uses the same inclusive Ztop/Zbot band as GenererateFromReading.
            If IncludeAll = False Then

                For I = 0 To n
                    If R.EL(I) <= Ztop And R.EL(I) >= Zbot Then
                        ' The point with the largest combined CumA/CumB displacement wins. Only a
                        ' strictly larger value replaces it, so on a tie the earlier index is
                        ' kept.
                        cr = Math.Sqrt(R.CumA(I) ^ 2.0# + R.CumB(I) ^ 2.0#)
                        If (cr > r1) Then                         ' find the largest distance traveled
                            r1 = cr
                            cupx = R.CumA(I) * Math.Cos(angle90) + R.CumB(I) * Math.Cos(angleF)
                            cupy = R.CumA(I) * Math.Sin(angle90) + R.CumB(I) * Math.Sin(angleF)
                            ' The A and B displacements are rotated into x/y by the axis angles,
                            ' and FA becomes the angle FindAnglefromX returns for that vector
                            ' measured from the origin.
                            FA = FindAnglefromX(cupx, cupy, 0, 0)
                        End If
                    End If
                Next

            Else
                Dim MaxValPosition As Integer
                For I = 0 To n
                    cr = Math.Sqrt(R.CumA(I) ^ 2.0# + R.CumB(I) ^ 2.0#)
                    If (cr > r1) Then                         ' find the largest distance traveled
                        r1 = cr
                        cupx = R.CumA(I) * Math.Cos(angle90) + R.CumB(I) * Math.Cos(angleF)
                        cupy = R.CumA(I) * Math.Sin(angle90) + R.CumB(I) * Math.Sin(angleF)
                        FA = FindAnglefromX(cupx, cupy, 0, 0)
                        MaxValPosition = I

                    End If                        ' end we found a bigger radius
                Next                                ' end loop over points
            End If

            DetermineCriticalAngle = FA
        End Function

        ''' <summary>
        ''' Builds S(column, row). Row 0 holds headers, column 0 holds dates, and column I+1 holds
        ''' graph I. For example, four graphs with five values give S(4, 5). S is Nothing when there
        ''' are no graphs.
        ''' </summary>
        Public Sub GenerateTableDataBasic(ByRef S(,) As String)
            S = Nothing
            If MyGraphs Is Nothing Then Exit Sub

            Dim GraphUB As Integer = MyGraphs.GetUpperBound(0)
            ' the GraphUB is the amount of graphs we have got.
            ' they are numebered from 0.
            ' The x value is the series of dates that it is reading.
            Dim I, X As Integer

            Dim Y As Integer
            Dim GraphValUB As Integer = -1
            ' Graph 0 alone sets the row count and the dates, so every other graph needs at least
            ' as many VAL entries. If graph 0 has no values, only the header row is filled.
            If MyGraphs(0).VAL Is Nothing Then
            Else
                GraphValUB = MyGraphs(0).VAL.GetUpperBound(0)
            End If
            ReDim S(GraphUB + 1, GraphValUB + 1)
            S(0, 0) = "Date"

            For I = 0 To GraphUB
                S(I + 1, 0) = MyGraphs(I).Return_GraphTypeString
            Next

            If GraphValUB >= 0 Then
                For Y = 0 To GraphValUB
                    X = Y + 1
                    ' Dates and values are stored as text through implicit conversion.
                    S(0, X) = MyGraphs(0).Xdate(Y)
                    For I = 0 To GraphUB
                        S(I + 1, X) = MyGraphs(I).VAL(Y)
                    Next
                Next
            End If

        End Sub

    End Class

    Partial Public Class PolarGraph

        Public MyTitle As String

        ''' <summary>
        ''' X, Y, Depth and MyDate are parallel arrays with one entry per counted reading, in
        ''' reading order. Xdraw and Ydraw are not filled by GenerateFromInclinometerZone.
        ''' </summary>
        Public X() As Double      ' X values of the reading that it is directed at
        Public Y() As Double
        Public Depth() As Double   ' Z elevation of the reading
        Public Xdraw() As Double
        Public Ydraw() As Double
        Public MyDate() As Date

        Public Sub New()
        End Sub

        ''' <summary>
        ''' j indexes both MyI.MyZones and each reading's MyZones, whose positions must already be
        ''' generated. Any runtime error jumps to L0 and ends the sub, which can leave the arrays
        ''' partly filled.
        ''' </summary>
        Public Sub GenerateFromInclinometerZone(ByRef j As Integer, ByRef MyI As Inclino)
            On Error GoTo L0
            Dim UBReading As Integer = -1
            Dim I As Integer

            Dim K As Integer = -1
            MyTitle = "Polar " & MyI.Name
            If MyI.MyZones(j).IncludeAllReadings = True Then

                UBReading = MyI.Readings.GetUpperBound(0)
                ' Counting starts from -1, so the result is an upper bound. When no reading
                ' qualifies, the arrays are redimensioned to bound -1, which leaves them empty.
                UBReading = -1

                For I = 0 To MyI.Readings.GetUpperBound(0)
                    If MyI.Readings(I).disregardReading = False Then UBReading += 1

                Next

                ReDim X(UBReading)
                ReDim Y(UBReading)
                ReDim Depth(UBReading)
                ReDim MyDate(UBReading)

                K = -1

                For I = 0 To MyI.Readings.GetUpperBound(0)
                    If MyI.Readings(I).disregardReading = True Then Continue For

                    ' We can do the ELEVATIONS Equal to Well...
                    K += 1

                    ' K advances only for kept readings, matching the count above, so the arrays
                    ' have no gaps.
                    MyDate(K) = MyI.Readings(I).MyDate
                    X(K) = MyI.Readings(I).MyZones(j).Xpos
                    Y(K) = MyI.Readings(I).MyZones(j).Ypos
                    Depth(K) = MyI.Readings(I).MyZones(j).Depth
                Next

            Else

                ' When the zone does not use all readings, a reading must also have isIncluded
                ' True to count.
                For I = 0 To MyI.Readings.GetUpperBound(0)
                    If MyI.Readings(I).isIncluded = False Then Continue For
                    If MyI.Readings(I).disregardReading = True Then Continue For
                    UBReading += 1
                Next

                ' With nothing to count, the sub leaves without redimensioning, so arrays from an
                ' earlier call remain.
                If UBReading < 0 Then Exit Sub
                ReDim X(UBReading)
                ReDim Y(UBReading)
                ReDim Depth(UBReading)
                ReDim MyDate(UBReading)
                For I = 0 To MyI.Readings.GetUpperBound(0)

                    If MyI.Readings(I).isIncluded = True Then
                        If MyI.Readings(I).disregardReading = True Then Continue For
                        K += 1

                        MyDate(K) = MyI.Readings(I).MyDate
                        X(K) = MyI.Readings(I).MyZones(j).Xpos
                        Y(K) = MyI.Readings(I).MyZones(j).Ypos
                        Depth(K) = MyI.Readings(I).MyZones(j).Depth
                    End If
                Next




            End If

' This is the target of the error handler; it simply ends the sub.
L0:
        End Sub

    End Class

End Module
End Namespace
