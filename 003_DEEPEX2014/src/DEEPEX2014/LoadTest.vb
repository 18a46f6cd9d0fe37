' Holds one load-test record: name, date, operator, company, two test-type flags, and paired load
' P and displacement y arrays that are resized together, so that P(i) and y(i) form point i. The
' record can be written to and read back from XML, built from a tab-separated text file, rescaled
' by unit factors, laid out as a string table, plotted on a correlation picker and deep-copied
' into another record. ReadFromXML only works if the Points element comes before PointData, which
' is the order WriteToXML uses. RemoveAt edits an array of records passed to it, not the instance
' it is called on.
Namespace DEEPEX2014
Public Module MOD_LoadTest

    Public Class LoadTest
        Public Name As String = "Load test"
        Public MyDate As Date = Today
        Public MyOperator As String = " "
        Public MyCompany As String = " "
        Public IsTensionTest As Boolean = False
        ''' <summary>
        ''' P and y share indices. Nothing in P means the test has no points, and the methods below
        ''' test only P before indexing y.
        ''' </summary>
        Public PY As MOD_HelicalPileResults.PYresponse
        Public IsLateralLoadTest As Boolean = False
        Public Sub New()
            PY.P = Nothing
            PY.y = Nothing
        End Sub
        ''' <summary>
        ''' Makes a deep copy: S2 gets new arrays filled element by element, so later edits to
        ''' either record do not affect the other. If S2 is Nothing, a new record is created and
        ''' handed back through ByRef.
        ''' </summary>
        Public Sub CopyTo(ByRef S2 As LoadTest)
            On Error Resume Next
            If S2 Is Nothing Then S2 = New LoadTest
            S2.Name = Me.Name
            S2.MyDate = Me.MyDate
            S2.MyOperator = Me.MyOperator
            S2.MyCompany = Me.MyCompany
            S2.IsTensionTest = Me.IsTensionTest
            S2.IsLateralLoadTest = Me.IsLateralLoadTest
            ' Clearing first leaves S2 with no points when the source has none.
            S2.PY.P = Nothing
            S2.PY.y = Nothing

            Dim NU As Integer = -1
            If Not (Me.PY.P Is Nothing) Then
                NU = Me.PY.P.GetUpperBound(0)
                ReDim S2.PY.P(NU)
                ReDim S2.PY.y(NU)
                For I As Integer = 0 To NU
                    S2.PY.y(I) = Me.PY.y(I)
                    S2.PY.P(I) = Me.PY.P(I)
                Next I
            End If

        End Sub
        ''' <summary>
        ''' Writes the record so that ReadFromXML can rebuild it. The exact tag spellings used here
        ''' are the ones the reader matches, so changing a tag breaks reading of saved files.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("LoadTestRecord") : w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Me.Name)
            w.WriteElementString("MyDate", Me.MyDate.Date.ToOADate)
            w.WriteElementString("MyOperator", Me.MyOperator)
            w.WriteElementString("MyCompany", Me.MyCompany)
            w.WriteElementString("IsTenstionTest", Me.IsTensionTest)
            w.WriteElementString("IsLateralLoatTest", Me.IsLateralLoadTest)

            ' Points holds the upper bound, not the count: -1 for no points, and 2 for three
            ' points.
            Dim NumP As Integer = -1
            If Not (Me.PY.P Is Nothing) Then NumP = Me.PY.P.GetUpperBound(0)
            w.WriteElementString("Points", NumP)

            Dim IP As Integer
            If NumP >= 0 Then
                w.WriteStartElement("PointData") : w.WriteAttributeString("ID", NumP)
                For IP = 0 To NumP
                    w.WriteStartElement("PY_Point") : w.WriteAttributeString("ID", IP)
                    w.WriteElementString("P", Me.PY.P(IP))
                    w.WriteElementString("Y", Me.PY.y(IP))
                    w.WriteEndElement() 'py_Point
                Next IP
                w.WriteEndElement() 'PointData
            End If

            w.WriteEndElement() 'LoadTestRecord
        End Sub
        ''' <summary>
        ''' Only fields whose elements are present are overwritten; anything missing keeps its
        ''' current value. Text is converted to Date, Boolean, Integer and Double by implicit
        ''' conversion.
        ''' </summary>
        Public Sub ReadFromXML(ByRef XL As Xml.XmlNode)
            Dim IP As Integer
            Dim NumP As Integer
            For Each XR As Xml.XmlNode In XL.ChildNodes
                Select Case XR.LocalName
                    Case "Name" : Name = XR.InnerText
                    Case "MyDate" : Dim MyDbl As Double = XR.InnerText : MyDate = Date.FromOADate(MyDbl)
                    Case "MyOperator" : MyOperator = XR.InnerText
                    Case "MyCompany" : MyCompany = XR.InnerText
                    ' Accepts both spellings, so files written by WriteToXML and files using the
                    ' other tag both load.
                    Case "IsTensionTest", "IsTenstionTest" : IsTensionTest = XR.InnerText
                    Case "IsLateralLoatTest" : IsLateralLoadTest = XR.InnerText
                    Case "Points"
                        ' Allocates the arrays that PointData then fills, which is why Points must
                        ' come first.
                        NumP = XR.InnerText
                        If NumP >= 0 Then
                            ReDim PY.P(NumP) : ReDim PY.y(NumP)
                        Else
                            PY.P = Nothing : PY.y = Nothing
                        End If
                    Case "PointData"
                        For Each XPT As Xml.XmlNode In XR
                            ' The index comes from each point's ID attribute, so points can appear
                            ' in any order. The ID attribute on PointData is not read.
                            IP = XPT.Attributes("ID").InnerText
                            Select Case XPT.LocalName
                                Case "PY_Point"
                                    For Each Xi As Xml.XmlNode In XPT.ChildNodes
                                        Select Case Xi.LocalName
                                            Case "P" : PY.P(IP) = Xi.InnerText
                                            Case "Y" : PY.y(IP) = Xi.InnerText
                                        End Select
                                    Next Xi
                            End Select
                        Next XPT
                End Select
            Next XR
        End Sub
        ''' <summary>
        ''' Inserts a point at iIns and shifts later points up by one. Example: P = {1,2,3} with
        ''' iIns = 1 and value 9 becomes {1,9,2,3}. When there are no points, GetUpperBound throws,
        ''' the Catch swallows it, and nothing is inserted. A negative iIns also does nothing.
        ''' </summary>
        Public Sub InsertPoint(ByRef iIns As Integer, ByRef VALinsP As Double, ByRef VALinsY As Double)

            Try
                Dim I As Integer
                Dim NP As Integer = Me.PY.P.GetUpperBound(0)
                If iIns >= 0 Then
                    NP += 1
                    ReDim Preserve Me.PY.P(NP)
                    ReDim Preserve Me.PY.y(NP)
                    ' Shifts from the top down so that no element is overwritten before it has
                    ' been moved.
                    For I = NP To (iIns + 1) Step -1
                        Me.PY.P(I) = Me.PY.P(I - 1)
                        Me.PY.y(I) = Me.PY.y(I - 1)
                    Next I
                    Me.PY.P(iIns) = VALinsP : Me.PY.y(iIns) = VALinsY

                End If
            Catch ex As Exception
            End Try

        End Sub
        ''' <summary>
        ''' Loads a tab-separated file into a new record returned through SPR. Me is left unchanged.
        ''' The first line is skipped as a header, and each later line supplies P from column 0 and
        ''' y from column 1.
        ''' </summary>
        Public Sub ImportFromTabFile(ByRef nFile As Integer, ByRef FName As String, ByRef SPR As LoadTest)
            FileClose(nFile)

            On Error GoTo L0
            Dim STRarray() As String
            Dim i As Integer = -1 : Dim IPos As Integer
            Dim IHD As Integer = -1
            FileOpen(nFile, FName, OpenMode.Input)
            SPR = New LoadTest
            ' Uses the text after the last backslash as the name, for example "C:\tests\pile1.txt"
            ' gives "pile1.txt". With no backslash, IPos is -1 and the whole string is used.
            With FName : IPos = FName.LastIndexOf("\") : SPR.Name = .Substring(IPos + 1, .Length - IPos - 1) : End With
            Dim STR As String
            Do Until EOF(nFile)
                STR = LineInput(nFile)
                STRarray = STR.Split(Chr(9))
                If i >= 0 Then
                    ReDim Preserve SPR.PY.P(i)
                    ReDim Preserve SPR.PY.y(i)
                    SPR.PY.P(i) = STRarray(0)
                    SPR.PY.y(i) = STRarray(1)
                End If
                i += 1
            Loop
' Any error jumps here, so the file is closed and SPR keeps the points read before the error.
L0:
            FileClose(nFile)
        End Sub
        ''' <summary>
        ''' Multiplies every P by U.F and every y by U.Dx, then optionally rounds them to U.rF and
        ''' U.rDx decimals.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)

            If Not (PY.P Is Nothing) Then
                Dim NU As Integer = PY.P.GetUpperBound(0)
                For i As Integer = 0 To NU
                    PY.P(i) *= U.F
                    PY.y(i) *= U.Dx
                Next i
                If DoRound Then
                    For i As Integer = 0 To PY.P.GetUpperBound(0)
                        PY.P(i) = Math.Round(PY.P(i), U.rF)
                        PY.y(i) = Math.Round(PY.y(i), U.rDx)
                    Next i
                End If
            End If

        End Sub
        ''' <summary>
        ''' Fills S with three rows (step, P, y). Column 0 holds the headers, and column i+1 holds
        ''' point i. Example: three points give S(2,3). With no points, only the header column
        ''' S(2,0) is produced.
        ''' </summary>
        Public Sub GenerateTable(ByRef S(,) As String)
            Dim Nrc As Integer = -1

            If Not (PY.P Is Nothing) Then Nrc = PY.P.GetUpperBound(0)
            ReDim Preserve S(2, Nrc + 1)
            S(0, 0) = "Step" : S(1, 0) = "Load P (" & Project3D.GeneralInfo.UnitF & ")" : S(2, 0) = "Settlement y (" & Project3D.GeneralInfo.UnitD & ")"
            If Nrc >= 0 Then
                Dim I As Integer
                For I = 0 To Nrc
                    Dim NRiJ As Integer = I + 1
                    ' Displacement is rounded to one more decimal than RoundDX.
                    S(0, NRiJ) = CStr(I) : S(1, NRiJ) = CStr(Math.Round(PY.P(I), Project3D.GeneralInfo.RoundF)) : S(2, NRiJ) = CStr(Math.Round(PY.y(I), Project3D.GeneralInfo.RoundDX + 1))
                Next I
            End If
        End Sub
        ''' <summary>
        ''' Removes element iDEL from T by copying each later record's contents down one slot and
        ''' then dropping the last slot. Example: with three items and iDEL = 0, T(1) is copied into
        ''' T(0), T(2) into T(1), and T is resized to two items. A single-item array becomes Nothing
        ''' whatever iDEL is.
        ''' </summary>
        Public Sub RemoveAt(ByRef iDEL As Integer, ByRef T() As LoadTest)
            If T Is Nothing Then Exit Sub
            Dim i As Integer
            Dim NU As Integer = T.GetUpperBound(0)
            If NU = 0 Then T = Nothing : Exit Sub
            For i = iDEL To NU - 1
                T(i + 1).CopyTo(T(i))
            Next i
            ReDim Preserve T(NU - 1)
        End Sub
        Public Sub UpdateCorrelationControlPYlateral(ByRef CVP_PY As correlationControl.CorrelationValuePicker, ByRef MyN As Integer)
            Try
                If Not (PY.P Is Nothing) Then
                    Dim MyGC As correlationControl.GraphCurve
                    Dim NU As Integer = PY.P.GetUpperBound(0)
                    Dim MyY(NU) As Double, Myp(NU) As Double
                    Dim i As Integer

                    For i = 0 To NU
                        Myp(i) = Me.PY.P(i) : MyY(i) = Me.PY.y(i)
                    Next i

                    ' Passes copies of the arrays, with displacement first and load second, drawn
                    ' as a black curve with circle markers. Any exception leaves the picker
                    ' untouched.
                    MyGC = New correlationControl.GraphCurve("Load test: " & Me.Name, Drawing.Color.Black, MyY, Myp)
                    MyGC.ShowMarker = True : MyGC.Symbol = ZedGraph.SymbolType.Circle
                    CVP_PY.addCurve(MyGC, True) : CVP_PY.showPanel(False)
                End If
            Catch ex As Exception
            End Try
        End Sub
    End Class

End Module
End Namespace
