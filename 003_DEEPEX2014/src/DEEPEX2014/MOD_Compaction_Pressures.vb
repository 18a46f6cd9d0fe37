Option Strict Off
Option Explicit On

Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MODsoils

Namespace DEEPEX2014
Public Module MOD_Compaction_Pressures
    Public Class CompactionPressureCalculator
        ''' <summary>
        ''' This is the formula for the Lateral Stress due to a Surface vertical line load. 
        ''' Usually reserved for an XY coordinate on a sketch map; Task 4511.
        ''' </summary>
        ''' <param name="DSH4512">Delta Stress Dsh due to surface line load; load by X depth. Task 4512</param>
        ''' <param name="PHIRAD">Homogenized friction angle of the soil above point, in radians.</param>
        ''' <param name="svEff">Effective Vertical Stress</param>
        Public Overloads Shared Function qComp4511(ByRef DSH4512 As Double, ByRef PHIRAD As Double,
                                                   ByVal svEff As Double) As Double
            '4511 is the formula for the Lateral Stress due to a Surface vertical line load. Usually reserved for
            'an XY coordinate on a sketch map; Task 4511.
            qComp4511 = (1 - Math.Sin(PHIRAD)) * svEff + 0.25 * (5 ^ Math.Sin(PHIRAD) - 1) * DSH4512
        End Function

        ''' <summary>
        ''' This is the formula for the Vertical Stress due to a Surface vertical line load. 
        ''' It calculated 𝚫SVxy based on an x range from x1 to x2 (good for including pressures from machine treads)
        ''' Usually reserved for an XY coordinate on a sketch map; Task 4512.
        ''' </summary>
        ''' <param name="pLineLoad">Line load, i.e. tons/feet</param>
        ''' <param name="v">Poisson's ratio variables are in termsOf Load at i,j direction</param>
        ''' <param name="x1min">Distance X1, perpendicular to the wall</param>
        ''' <param name="x2max">Points of the area loaded. For a single roller, zero and width of the roller.</param>
        ''' <param name="zDepth">The vertical depth below the ground surface.</param>
        Public Overloads Shared Function Dsh_4512(ByRef pLineLoad As Double, ByRef v As Double,
                     ByRef x1min As Double, ByRef x2max As Double,
                     ByRef zDepth As Double) As Double
            'mathamatically X1 is minimum bounds of line load, and must be smaller than X2.
            Dim MYS1, X1, X2, b As Double
            ' Sorting the bounds lets callers pass them in either order.
            X1 = Math.Min(x1min, x2max)
            X2 = Math.Max(x1min, x2max)
            b = zDepth

            ' At zero depth the leading 1/(π·b) would divide by zero. Surface points get no
            ' surcharge instead.
            If b = 0.0 Then Return 0
            MYS1 = pLineLoad / (Math.PI * b) * (1 / (1 + (b / X2) ^ 2) ^ 1.5 - (1 - 2 * v) / ((1 + (b / X2) ^ 2) ^ 0.5 + b / X2) -
            1 / (1 + (b / X1) ^ 2) ^ 1.5 + (1 - 2 * v) / ((1 + (b / X1) ^ 2) ^ 0.5 + b / X1))
            Dsh_4512 = MYS1

            Return Dsh_4512
        End Function
        ''' <param name="PHIrad">The friction angle of the backfill soil, in Radians</param>
        ''' <param name="DELTA_SVE">Change in Effective Vertical Stress</param>
        Public Overloads Shared Function Dsh_Prime_4513(ByRef PHIrad As Double, ByRef DELTA_SVE As Double) As Double
            ' At 30° sin = 0.5, the factor is 0.25·0.5·(5 - √5) ≈ 0.346, so a ΔσV of 10 adds about
            ' 3.46.
            Dsh_Prime_4513 = 0.25 * (1 - Math.Sin(PHIrad)) * (5 - 5 ^ Math.Sin(PHIrad)) * DELTA_SVE
        End Function
        ''' <summary>
        ''' This calculates the added "Delta Stress" on the compactor side of the wall by a list of roller loads.
        ''' It includes the line load to surface line loads, resultant area loads, and KoCompaction or Kp compaction.
        ''' </summary>
        ''' <param name="RL">The list of RollerLoad "Dsh" values in unit pressure.</param>
        ''' <param name="MyW">The Wall Results of analysis to add the new stress value.</param>
        ''' <param name="MyN">The Current stage number valued by the RollerLoads.</param>
        ''' <param name="LF">Depending on lrfd values, a scale factor associated with the rollers</param>
        Public Shared Sub CalculateCompactorSurchargesRollerLoad(ByRef RL As List(Of RollerLoad),
                                                           ByRef MyN As Integer, ByRef MyW As WallResults,
                                                           ByRef ST As Stage, ByRef MySide As Integer, ByRef LF As Double)
            If RL.Count = 0 Then Return
            For i = 0 To RL.Count - 1
                ' Loads with Include False are skipped. Each included load adds to the same stage
                ' results in turn.
                If RL(i).Include Then CalculateCompactorSurchargesRollerLoad(RL(i), MyN, MyW, ST, MySide, LF)
            Next
        End Sub
        Public Shared Sub CalculateCompactorSurchargesRollerLoad(ByRef R As RollerLoad,
                   ByRef MyN As Integer, ByRef MyW As WallResults, ByRef ST As Stage, ByRef MySide As Integer, ByRef LF As Double)
            ' Spreads the roller weight over its width as a load per unit length. Width is also
            ' the span added to x1, so it must be nonzero.
            Dim PLU As Double = (R.W / R.Width)
            Dim X2 As Double = R.x1 + R.Width
            ' Keeps b/X1 finite when the roller starts at the wall face. X2 above still uses the
            ' unclamped x1.
            Dim x1min As Double = Math.Max(R.x1, 0.01)

            Call CalculateCompactorSurcharges(PLU, x1min, X2, MyN, MyW, ST, MySide, LF)
        End Sub
        ''' <summary>
        ''' This modifies the existing stress on the compactor side of a wall due to compactor loads,
        ''' by accounting for compaction using Dsh_4512,  Dsh_Prime_4513 and Kco compaction only.
        ''' </summary>
        ''' <param name="MyN">The stage number, corresponding to a specific roller load on the results.</param>
        ''' <param name="MyW">The wall results, including existing pressures upon which the compactor is being added.</param>
        ''' <param name="MySide">The Side to place the compactor.</param>
        ''' <param name="LF">This cahnges with the proper lrfd load factor multiplier.</param>
        Public Shared Sub CalculateCompactorSurcharges(ByRef pLineLoad As Double,
              ByRef x1min As Double, ByRef x2max As Double, ByRef MyN As Integer, ByRef MyW As WallResults,
              ByRef ST As Stage, ByRef MySide As Integer, ByRef LF As Double)
            Dim EL As Double = ST.ReturnSideElev(MySide)
            ' Nothing is added when the ground on this side is at or below the active wall bottom.
            If EL <= ST.WallBottomActive Then Return
            Dim MyI As Integer = Find_iAtEL(MyW.RES.EL, EL)
            ' A negative index from the search starts the loops at the first node.
            MyI = Math.Max(MyI, 0)
            Dim LastPoint As Integer = MyW.Nd
            ' Arrays span nodes 0 to Nd inclusive, matching the result node count.
            Dim DshAtZi(LastPoint), DshAtZj(LastPoint), Vi(LastPoint), Vj(LastPoint), kHori(LastPoint), kVert(LastPoint),
                SvsComp(LastPoint) As Double
            Dim zDepth, DSHMax, imSHMax As Double
            For i = 0 To LastPoint
                Vi(i) = MyW.nPoissonI(i)
                Vj(i) = MyW.nPoissonJ(i)
            Next
            ' Side zero or less reads and writes the left-side springs and stresses; any positive
            ' side uses the right.
            If MySide <= 0 Then
                For i = 0 To LastPoint
                    kHori(i) = MyW.SpLI(i).Fr(MyN)
                    kVert(i) = MyW.SpLJ(i).Fr(MyN)
                    SvsComp(i) = MyW.SvL(i, MyN)
                Next
            Else
                For i = 0 To LastPoint
                    kHori(i) = MyW.SpRI(i).Fr(MyN)
                    kVert(i) = MyW.SpRJ(i).Fr(MyN)
                    SvsComp(i) = MyW.SvR(i, MyN)
                Next
            End If
            ' First pass locates the node of the largest surcharge over both Poisson sets. DSHMax
            ' starts at zero, so if no value is positive, imSHMax stays at node 0.
            For i = MyI To LastPoint
                zDepth = EL - MyW.RES.EL(i)
                DshAtZi(i) = Dsh_4512(pLineLoad, Vi(i), x1min, x2max, zDepth)
                DshAtZj(i) = Dsh_4512(pLineLoad, Vj(i), x1min, x2max, zDepth)
                If DshAtZi(i) > DSHMax Then imSHMax = i : DSHMax = DshAtZi(i)
                If DshAtZj(i) > DSHMax Then imSHMax = i : DSHMax = DshAtZj(i)
            Next

            ' Second pass replaces each surcharge with the total lateral stress from qComp4511.
            For i = MyI To LastPoint
                zDepth = EL - MyW.RES.EL(i)
                DshAtZi(i) = qComp4511(Dsh_4512(pLineLoad, Vi(i), x1min, x2max, zDepth), kHori(i), SvsComp(i))
                DshAtZj(i) = qComp4511(Dsh_4512(pLineLoad, Vj(i), x1min, x2max, zDepth), kVert(i), SvsComp(i))
            Next

            ' From here DSHMax is the larger total lateral stress at the peak node, not the larger
            ' surcharge from the first pass.
            DSHMax = Math.Max(DshAtZi(imSHMax), DshAtZj(imSHMax))
            ' At and above the peak node, the total stress is kept between zero and Rankine_Kp
            ' times σv.
            For i = MyI To CInt(imSHMax)
                DshAtZi(i) = Math.Min(Math.Max(DshAtZi(i), 0), Rankine_Kp(kHori(i), True) * SvsComp(i))
                DshAtZj(i) = Math.Min(Math.Max(DshAtZj(i), 0), Rankine_Kp(kVert(i), True) * SvsComp(i))
            Next

            Dim SVCI, DELTA_SVE As Double
            SVCI = SvsComp(imSHMax)

            ' From the peak node down, the stress is held at the peak value plus the 4513
            ' increment from vertical stress added below the peak, and is never less than (1 -
            ' sin)·σv. This overwrites the node imSHMax set by the clamp above.
            For i = CInt(imSHMax) To LastPoint
                ' Only the vertical stress gained below the peak counts, floored at zero.
                DELTA_SVE = Math.Max(SvsComp(i) - SVCI, 0)
                DshAtZi(i) = Math.Max(DSHMax + Dsh_Prime_4513(kHori(i), DELTA_SVE), (1 - Math.Sin(kHori(i))) * SvsComp(i))
                DshAtZj(i) = Math.Max(DSHMax + Dsh_Prime_4513(kVert(i), DELTA_SVE), (1 - Math.Sin(kVert(i))) * SvsComp(i))
            Next

            ' Subtracting (1 - sin)·σv leaves only the added pressure, floored at zero. Nodes
            ' above MyI are still zero here, so they also give zero.
            For i = 0 To LastPoint
                DshAtZi(i) = Math.Max(DshAtZi(i) - (1 - Math.Sin(kHori(i))) * SvsComp(i), 0)
                DshAtZj(i) = Math.Max(DshAtZj(i) - (1 - Math.Sin(kVert(i))) * SvsComp(i), 0)
            Next

            ' Only the factored increment is added, and only to stage MyN on the chosen side, from
            ' the surface node down.
            If MySide <= 0 Then
                For i = MyI To LastPoint
                    MyW.SpLI(i).R(MyN) += (DshAtZi(i) * LF)
                    MyW.SpLJ(i).R(MyN) += (DshAtZj(i) * LF)
                Next
            Else
                For i = MyI To LastPoint
                    MyW.SpRI(i).R(MyN) += (DshAtZi(i) * LF)
                    MyW.SpRJ(i).R(MyN) += (DshAtZj(i) * LF)
                Next
            End If
        End Sub
    End Class

    ''' <summary>
    ''' This class assumes 1 roller on each set of rolls, and does not assume width of walkway beside roller.
    ''' </summary>
    Public Class RollerLoad
        Public AnalysisMethod As Integer
        Public Name As String
        Public x1, Width, W As Double
        Public Include As Boolean
        Public Sub New()
        End Sub
        Public Sub New(ByRef OptReset As Boolean, ByRef MyI As ProjectInformation)
            If OptReset Then
                Include = True
                x1 = 3 : Width = 8 : W = 6
                ' Unit system 1 keeps the first defaults. Systems above 1 use the second set, and
                ' systems above 2 convert that set from system 2.
                If MyI.UnitSystem > 1 Then x1 = 1 : Width = 2.2 : W = 30
                If MyI.UnitSystem > 2 Then Call ModifyUnits(DetermineUnitConvertor(2, MyI.UnitSystem), True)
            End If
        End Sub
        Public Overloads Function ToString(ByRef MyVER As Double, ByRef DIVS As String) As String
            ' Keeps the first field non-empty when written. This changes Name on the object
            ' itself.
            If Name = "" Then Name = " "
            ' Field order and count must match FromString. Include is last and ends the line.
            ToString += Name & DIVS & AnalysisMethod & DIVS & x1 & DIVS & Width & DIVS & W & DIVS & Include & vbCrLf
        End Function
        Public Overloads Sub FromString(ByRef e As String, ByRef MyVER As Double, ByRef divs As String, ByRef n As Integer)
            Name = GetTextToCharNew(e, n, divs)
            AnalysisMethod = GetTextToCharNew(e, n, divs)
            x1 = GetTextToCharNew(e, n, divs)
            Width = GetTextToCharNew(e, n, divs)
            W = GetTextToCharNew(e, n, divs)
            ' Include is read up to the line end rather than the divider.
            Include = GetTextToCharNew(e, n, vbCr)
        End Sub
        Public Shared Sub WriteXMLlist(ByRef x As Xml.XmlWriter, ByRef L As List(Of RollerLoad), ByRef GENNAME As String)
            x.WriteStartElement(GENNAME)
            x.WriteAttributeString("ID", "list")
            If L IsNot Nothing Then
                ' IDs are the zero-based list positions.
                Dim MyI As Integer = -1
                For Each RL As RollerLoad In L
                    MyI += 1
                    RL.WriteToXML(x, MyI)
                Next
            End If
            x.WriteEndElement()
        End Sub
        Public Overloads Sub WriteToXML(ByRef x As Xml.XmlWriter, ByRef ID As String)
            x.WriteStartElement("RollerLoad")
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("Name", Name)
            x.WriteElementString("AnalysisMethod", AnalysisMethod)
            x.WriteElementString("x1", x1)
            x.WriteElementString("Width", Width)
            x.WriteElementString("W", W)
            x.WriteElementString("Include", Include)
            x.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef x As Xml.XmlNodeList, ByRef L As List(Of RollerLoad))
            ' The list is cleared before reading, and nodes other than RollerLoad are ignored.
            L.Clear()
            For Each xe As Xml.XmlNode In x
                Select Case xe.LocalName
                    Case "RollerLoad"
                        Dim RL As New RollerLoad
                        RL.ReadFromXML(xe.ChildNodes)
                        L.Add(RL)
                End Select
            Next
        End Sub
        Public Overloads Sub ReadFromXML(ByRef xl As Xml.XmlNodeList)
            ' Elements that are missing keep the values New() leaves, and unknown ones are
            ' ignored.
            For Each xe As Xml.XmlNode In xl
                Select Case xe.LocalName
                    Case "Name" : Name = xe.InnerText
                    Case "AnalysisMethod" : AnalysisMethod = xe.InnerText
                    Case "x1" : x1 = xe.InnerText
                    Case "Width" : Width = xe.InnerText
                    Case "W" : W = xe.InnerText
                    Case "Include" : Include = xe.InnerText
                End Select
            Next
        End Sub
        Public Overloads Shared Sub CopyList(ByRef R1 As List(Of RollerLoad), ByRef R2 As List(Of RollerLoad))
            ' R2 is ByRef, so a list created here reaches the caller.
            If R2 Is Nothing Then R2 = New List(Of RollerLoad)
            R2.Clear()
            If R1.Count > 0 Then
                For i = 0 To R1.Count - 1
                    Dim NewR As New RollerLoad
                    Call R1(i).CopyTo(NewR)
                    R2.Add(NewR)
                Next
            End If
        End Sub
        Public Overloads Sub CopyTo(ByRef R2 As RollerLoad)
            ' A new target created here is returned to the caller through ByRef.
            If R2 Is Nothing Then R2 = New RollerLoad
            R2.Name = Name
            R2.AnalysisMethod = AnalysisMethod
            R2.x1 = x1
            R2.Width = Width
            R2.W = W
            R2.Include = Include
        End Sub
        Public Overloads Sub ModifyUnits(ByRef U As UnitConversion, ByVal DoRound As Boolean)
            ' x1 and Width are lengths and W is a force.
            x1 *= U.L
            Width *= U.L
            W *= U.F
            If DoRound Then
                x1 = Math.Round(x1, U.rL)
                Width = Math.Round(Width, U.rL)
                W = Math.Round(W, U.rF)
            End If
        End Sub
        Public Shared Function RollerListToString(ByRef R As List(Of RollerLoad), ByRef MyVER As Double, ByRef DIVS As String) As String
            ' Older file versions write nothing.
            If MyVER >= 19.02 Then     ' multiple roller loads
                Dim L2 As Integer = R.Count - 1

                RollerListToString += "*Roller List Loads" & vbCrLf
                ' The last index is written, not the count, so an empty list writes -1.
                RollerListToString += L2 & vbCrLf
                If L2 >= 0 Then
                    For i = 0 To L2
                        RollerListToString += R(i).ToString(MyVER, DIVS)
                    Next
                End If
                RollerListToString += "*End roller list loads" & vbCrLf
            End If
        End Function
        Public Overloads Shared Function RollerListFromString(ByRef e As String, ByRef n As Integer, ByRef MyVER As Double,
                                                              ByRef DIVS As String) As List(Of RollerLoad)
            Dim R As New List(Of RollerLoad)
            Dim L2 As Integer = -1
            If MyVER >= 19.02 Then     ' multiple roller loads

                ' Skips the "*Roller List Loads" header line.
                Dim LineReader As String = GetTextToCharNew(e, n, vbCr)
                L2 = GetTextToCharNew(e, n, vbCr)
                If L2 >= 0 Then
                    For i = 0 To L2
                        Dim NR As New RollerLoad
                        NR.FromString(e, MyVER, DIVS, n)
                        R.Add(NR)
                    Next
                End If
                ' Consumes the closing "*End roller list loads" line.
                LineReader = GetTextToCharNew(e, n, vbCr)
                ' An empty list or an older version returns Nothing, not an empty list.
                If L2 < 0 Then Return Nothing
                Return R
            End If
            Return Nothing
        End Function
    End Class
    Public Class RollerCompactor
        Public Name As String
        Public DrumWidth, Weight, CentrifugalForceHigh, CentrifugalForceLow As Double
        Public Sub New()
        End Sub
        Public Overloads Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            DrumWidth *= U.L
            Weight *= U.F
            CentrifugalForceLow *= U.F
            CentrifugalForceHigh *= U.F
            If DoRound Then
                DrumWidth = Math.Round(DrumWidth, U.rL)
                Weight = Math.Round(Weight, U.rF)
                CentrifugalForceLow = Math.Round(CentrifugalForceLow, U.rF)
                CentrifugalForceHigh = Math.Round(CentrifugalForceHigh, U.rF)
            End If
        End Sub
        ''' <summary>
        ''' Appends to R without clearing it.
        ''' </summary>
        Public Shared Sub ReadFromStandardDatabase(ByRef R As List(Of RollerCompactor), ByRef MyI As ProjectInformation)
            Dim fname As String = ParentDirectory & "TXTdata\CompactorData\VibratoryCompactRollerData.txt"
            Call ReadFromDatabase(fname, R, MyI)
        End Sub
        Public Shared Sub ReadFromDatabase(ByRef fname As String, ByRef R As List(Of RollerCompactor), ByRef MyI As ProjectInformation)
            Dim UnitSysIntIntoFile As Integer
            Dim MF As Integer = 104

            ' Closes file number 104 in case an earlier read left it open.
            Try : FileClose(MF) : Catch ex As Exception : End Try
            Try
                FileOpen(MF, fname, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
                ' The first line is a header and is discarded.
                Dim st As String = LineInput(MF)
                While EOF(MF) = False
                    st = LineInput(MF)
                    Dim Cols() As String = st.Split(vbTab)
                    ' Rows with fewer than seven tab-separated columns are skipped. Column 3 is
                    ' never read.
                    If Cols.GetUpperBound(0) >= 6 Then
                        Dim RC As New RollerCompactor
                        RC.Name = Cols(0)
                        UnitSysIntIntoFile = CInt(Cols(1))

                        RC.DrumWidth = CDbl(Cols(2))
                        RC.Weight = CDbl(Cols(4))
                        RC.CentrifugalForceHigh = CDbl(Cols(5))
                        RC.CentrifugalForceLow = CDbl(Cols(6))

                        ' Rows are converted only when their unit system differs from the
                        ' project's.
                        If UnitSysIntIntoFile <> MyI.UnitSystem Then Call RC.ModifyUnits(
                            DetermineUnitConvertor(UnitSysIntIntoFile, MyI.UnitSystem), True)
                        R.Add(RC)
                    End If
                End While
            Catch ex As Exception
                MsgBox("Could not read compactor data from " & fname & ": " & ex.Message, MsgBoxStyle.Exclamation)
            End Try
            Try : FileClose(MF) : Catch ex As Exception : End Try
        End Sub
        Public Shared Function GenerateSummaryTable(ByRef R As List(Of RollerCompactor), ByRef MyI As ProjectInformation) As String(,)
            Dim NumCol As Integer = R.Count + 1
            ' array is CompactorData(col,row) column first then row, zero is title
            Dim CD(4, NumCol) As String
            Const icN As Integer = 0 : Const icWT As Integer = 1 : Const icDW As Integer = 2 : Const icCFh As Integer = 3
            Const icCFl As Integer = 4
            Dim i As Integer = 0
            CD(icN, i) = "Name" : CD(icWT, i) = "Weight (" & MyI.UnitF & ")" : CD(icDW, i) = "Drum width (" & MyI.UnitL & ")"
            CD(icCFh, i) = "Centrifugal force high (" & MyI.UnitF & ")" : CD(icCFl, i) = "Centrifugal force low (" & MyI.UnitF & ")"
            If R.Count > 0 Then
                For j = 0 To R.Count - 1
                    i += 1
                    CD(icN, i) = R(j).Name
                    CD(icWT, i) = R(j).Weight : CD(icDW, i) = R(j).DrumWidth
                    CD(icCFh, i) = R(j).CentrifugalForceHigh : CD(icCFl, i) = R(j).CentrifugalForceLow
                Next
            End If
            Return CD
        End Function
    End Class
End Module
End Namespace
