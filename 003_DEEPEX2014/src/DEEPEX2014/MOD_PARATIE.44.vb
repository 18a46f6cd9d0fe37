' Stores and serializes two kinds of model input: SOIL_CHANGE records, written to and read from
' XML, and MomentLoad, a concentrated moment applied to a wall at depth Z. MomentLoad keeps three
' per-stage arrays, IsActive, M and IsFavorable, indexed by construction stage, and AddStage,
' DeleteStage, InsertStage and SetState edit all three together so they stay the same length. A
' load is created by AddMomentLoad, placed at the wall centre, and can be repositioned by Move or
' ExamineXposition. FindMoment, ReturnLoadFactor and Return_ParatieString turn a stage's value
' into a factored moment, echo text and a command line. ToString/FromString and WriteToXML give
' text and XML forms of the same data.
Namespace DEEPEX2014
Partial Module MOD_PARATIE
#Region "SOIL_CHANGE"
    Partial Public Class SOIL_CHANGE
        '****************************************************************************************************************
        '   TYPE:
        '   EMPTY = 0
        '   SECTION = 1
        '   SOIL LAYER = 2
        '   WATER = 3
        '   ACTIVE ALPHA = 4
        '   SECTIONIE = 5
        '****************************************************************************************************************
        '   VAR: ACTICE ALPHA
        '   D = 1 : (ALPHA=x  option =D; option =C)
        '   C = 2 : (ALPHA=x option=C)
        '-----------------------------------------------------------------------------------------------------------------
        '   VAR: WATER
        '   SWL = 1 (SWL=WATERINDEX)
        '   WATERK=2
        '   WATER3=3 (WATER=UNK UNK UNK UNK X)
        '****************************************************************************************************************
        '   VAR: SECTION or SOIL LAYER
        '   C = 1 : (COHESION)
        '   A = 2 : (FI AREA)
        '   G = 3 : (GAMMA SOIL)
        '   SAT or WAT= 4 : (GAMMAsat or GAMMAwat)
        '   SD= 5 : (Shear Defined)
        '   FiP= 6 : FiP - FULL ANGLE
        '   CONF: (SECTION OFFSET) <SECTIONname> X {OFFSET} {F}
        '         (SECTION SCALING) <SECTIONname> X <XSCALE> <YSCALE>
        '         (SECTION DEFINITION) <SECTIONname> X DEFINITION F
        '         (LAYER OFFSET) <SECTION> L<n> X OFFSET {F}
        '         (LAYER LINEAR SCALING <SECTION> L<n> X XSCALE YSCALE
        '         (LAYER LINEAR DEFINITION) <SECTION> L<n> X DEFINITION
        '          UNK UNK F
        '****************************************************************************************************************
        '   VAR Is a transfer variable to determine the property to change

        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)

            ' The element name "Soil_Change" is the one ReadXMLlist looks for, so the two must
            ' change together.
            w.WriteStartElement("Soil_Change")

            w.WriteAttributeString("ID", ID)


            ' WriteElementString takes strings, so each field is written in its string form;
            ' ReadXML reads the same element names back through InnerText.
            w.WriteElementString("TYPE", TYPE)
            w.WriteElementString("Soil_Index", Soil_Index)
            w.WriteElementString("VAR", VAR)
            w.WriteElementString("VAL", VAL)
            w.WriteElementString("nACT", nACT)
            w.WriteElementString("nFIN", nFIN)
            w.WriteElementString("IsAppliedToLayer", IsAppliedToLayer)
            w.WriteElementString("nLayer", nLayer)
            w.WriteElementString("AppliedWall", AppliedWall)
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Wraps the whole list in one element named GENNAME with ID "LIST"; each item gets its
        ''' zero-based position as its own ID.
        ''' </summary>
        Public Shared Sub WriteToXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of SOIL_CHANGE), ByRef GENNAME As String)

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "LIST")
            ' Starts at -1 so the first item written gets ID 0.
            Dim index As Integer = -1

            For Each SL As SOIL_CHANGE In L
                index += 1
                SL.WriteToXML(w, index)
            Next SL
            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' L is cleared first, so it ends up holding only what was parsed; child nodes with any
        ''' name other than "Soil_Change" are skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of SOIL_CHANGE))

            L.Clear()
            For Each nd As Xml.XmlNode In wn
                Select Case nd.LocalName
                    Case "Soil_Change"
                        Dim bb As New SOIL_CHANGE
                        bb.ReadXML(nd.ChildNodes)
                        L.Add(bb)
                End Select
            Next nd
        End Sub
        ''' <summary>
        ''' Element order does not matter and unknown names are ignored; a field with no matching
        ''' element keeps the value it already had.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)

            For Each nd As Xml.XmlNode In wn
                Select Case nd.LocalName

                    Case "TYPE"
                        TYPE = nd.InnerText

                    Case "Soil_Index"
                        Soil_Index = nd.InnerText

                    Case "VAR"
                        VAR = nd.InnerText

                    Case "VAL"
                        VAL = nd.InnerText

                    Case "nACT"
                        nACT = nd.InnerText
                    Case "nFIN"
                        nFIN = nd.InnerText
                    Case "IsAppliedToLayer"
                        IsAppliedToLayer = nd.InnerText

                    Case "nLayer"
                        nLayer = nd.InnerText
                    Case "AppliedWall"
                        AppliedWall = nd.InnerText
                End Select
            Next nd
        End Sub

    End Class
#End Region

#Region "MOMENT LOAD"


    ''' <summary>
    ''' Moment Load For Multi Staged Construction
    ''' </summary>
    ''' <remarks></remarks> 
    Partial Public Class MomentLoad
        Public name As String
        '-----Moment Load ------------------------
        Public IsActive() As Boolean
        Public X As Double
        Public Z As Double
        ''' <summary>
        ''' Moment value per stage, in the project's moment-per-length units; the same index
        ''' addresses IsActive and IsFavorable.
        ''' </summary>
        Public M() As Double
        Public WallIndex As Integer 'IS GLOBAL WALL IF MOMENT LOAD BUILT
        Public IsPerm As Boolean
        Public IsFavorable() As Boolean
        ''' <summary>
        ''' Defaults to 1 and is carried over by Copy and written to XML.
        ''' </summary>
        Public Type As Integer = 1
        Public DetectPath As MOD_NewDrawingFunctions.DetectionPath
        '------------------------------------------

        Public Sub New(ByVal MyName As String, ByVal iST As Integer, ByVal nST As Integer, ByRef Windex As Integer, ByRef MyZ As Double, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim JJ As Integer
            ' Arrays get indices 0..nST, but only stages iST..nST are set active with M = 1; for
            ' iST = 2, nST = 4, stages 0 and 1 stay inactive with M = 0.
            ReDim M(nST)
            ReDim IsFavorable(nST)
            ReDim IsActive(nST)
            For JJ = iST To nST
                IsActive(JJ) = True
                IsFavorable(JJ) = False
                M(JJ) = 1
            Next JJ
            Z = MyZ
            ' Places the load at the wall centre line, e.g. wall X = 10 with section width W = 0.8
            ' gives X = 10.4.
            X = MyW.X + P3.WallSections(MyW.MyWallIndex).W / 2
            ' WallIndex comes from Windex, not from MyW.MyWallIndex, which is used only to look up
            ' the width.
            WallIndex = Windex
            IsPerm = False
            name = MyName
        End Sub
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Appends one stage that repeats the last stage's values, e.g. upper bound 3 becomes 4 and
        ''' index 4 copies index 3.
        ''' </summary>
        Public Sub AddStage()
            Dim L As Integer = IsActive.GetUpperBound(0)
            Dim LP As Integer = L
            L = L + 1
            ReDim Preserve IsActive(L)
            ReDim Preserve M(L)
            ReDim Preserve IsFavorable(L)
            IsActive(L) = IsActive(LP)
            IsFavorable(L) = IsFavorable(LP)
            M(L) = M(LP)
        End Sub
        ''' <summary>
        ''' Removes stage iST only when more than one stage exists, so a load always keeps at least
        ''' one stage; any exception from the removals is caught and ignored.
        ''' </summary>
        Public Sub DeleteStage(ByVal iST As Integer)
            Dim L As Integer = IsActive.GetUpperBound(0)
            If L > 0 Then
                Try
                    Array_RemoveItem(IsActive, iST)
                    Array_RemoveItem(IsFavorable, iST)
                    Array_RemoveItem(M, iST)
                Catch ex As Exception
                End Try
            End If
        End Sub
        ''' <summary>
        ''' Inserts a new element at iST holding the value currently at iST, so the inserted stage
        ''' starts as a copy of that stage in all three arrays.
        ''' </summary>
        Public Sub InsertStage(ByVal iST As Integer)
            Array_InsertPoint(IsActive, IsActive(iST), iST)
            Array_InsertPoint(IsFavorable, IsFavorable(iST), iST)
            Array_InsertPoint(M, M(iST), iST)
        End Sub
        ''' <summary>
        ''' With AllB the range becomes every stage; otherwise both ends are clamped to the last
        ''' index, e.g. upper bound 3 with i1 = 2, i2 = 9 sets stages 2..3, and i1 &gt; i2 changes
        ''' nothing.
        ''' </summary>
        Public Sub SetState(ByRef AllB As Boolean, ByVal i1 As Integer, ByVal i2 As Integer, ByRef tempAct As Boolean)
            Dim L As Integer = IsActive.GetUpperBound(0)
            Dim J As Integer
            If AllB Then i1 = 0 : i2 = L
            For J = Math.Min(i1, L) To Math.Min(i2, L)
                IsActive(J) = tempAct
            Next J

        End Sub
        ''' <summary>
        ''' Same range rules as the other overload, but also sets the moment value and favorable
        ''' flag for each stage in the range.
        ''' </summary>
        Public Sub SetState(ByRef AllB As Boolean, ByVal i1 As Integer, ByVal i2 As Integer, ByRef tempAct As Boolean, ByRef M1 As Double, ByRef IsFavB As Boolean)
            Dim L As Integer = IsActive.GetUpperBound(0)
            Dim J As Integer
            If AllB Then i1 = 0 : i2 = L
            For J = Math.Min(i1, L) To Math.Min(i2, L)
                IsActive(J) = tempAct
                M(J) = M1
                IsFavorable(J) = IsFavB
            Next J
        End Sub

        ''' <summary>
        ''' Position and label come from P, while the leader direction tests this instance's own M;
        ''' DrawAll passes each load as both, so they agree there.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics,
                        ByRef P As MomentLoad, ByRef MyN As Integer,
                         ByRef SCLX As Double, ByRef SCLY As Double,
                        ByRef Xo As Double, ByRef Zo As Double,
                        ByRef MyI As ProjectInformation, ByRef SCLP As Double, ByRef MyF As Font)
            Dim ArColor As Color = Color.Red
            Dim CX1 As Double
            Dim CY1 As Double
            Dim YT As Single
            Dim XT As Single
            Dim Stemp As String = ""
            Dim myP As New Pen(Color.Red)
            Dim myDs As MODgraphs.DataSeriesSettings
            Dim myB As New System.Drawing.SolidBrush(Color.White)
            myDs.AutoLine = False
            myDs.MarkStyle = MODgraphs.MarkerStyle.SolidCircle
            myDs.MyPen = New Pen(Color.DarkGray)
            myDs.MyPen.Width = 2.0!
            myDs.UseBackColor = True
            myDs.BackColor = Color.White
            myDs.ForeColor = Color.DarkGray
            ' Model to screen: X grows right from MyI.Left and Z is measured down from MyI.Top,
            ' e.g. Xo = 50, SCLX = 20, P.X = 3, Left = 1 gives CX1 = 90.
            CX1 = Xo + SCLX * (P.X - MyI.Left)
            CY1 = Zo + (MyI.Top - P.Z) * SCLY
            Stemp = Math.Round(P.M(MyN), 3) & " " & MyI.UnitM & "/" & MyI.UnitL
            ' A load inactive in this stage is drawn grey with a blank label, so it stays visible
            ' but unmarked.
            If P.IsActive(MyN) = False Then
                ArColor = Color.LightGray
                myP.Color = Color.LightGray
                Stemp = " "
            Else
                ArColor = Color.Red
                myP.Color = Color.Red
                myDs.ForeColor = Color.Red
            End If

            Dim XF As Integer = CX1
            Dim Yf As Integer = CY1
            ' Draws a 6-pixel circle centred on the point, filled white and then outlined,
            ' followed by a 20-pixel tick to the right.
            XT = CX1 - 3
            YT = CY1 - 3
            g.FillEllipse(myB, XT, YT, 6, 6)
            g.DrawEllipse(myP, XT, YT, 6, 6)
            g.DrawLine(myP, XF, Yf, XF + 20, Yf)
            ' The sign of the moment picks the leader angle: -π/4 for zero or positive, +π/4 for
            ' negative.
            If M(MyN) >= 0 Then
                DrawLeaderAngle(g, CX1, CY1, 0, -Math.PI / 4, LABLOC.BOTRIGHT, 10, 20, Stemp, ArColor, MyF)
            Else
                DrawLeaderAngle(g, CX1, CY1, 0, Math.PI / 4, LABLOC.BOTRIGHT, 10, 20, Stemp, ArColor, MyF)
            End If
            ' Pen and brush are created here per call, so they are released before returning.
            myP.Dispose()
            myB.Dispose()
            myDs.MyPen.Dispose()

        End Sub

        ''' <summary>
        ''' M2 is replaced by a new instance, so the caller's variable ends up pointing at a fresh
        ''' object whose arrays are copied element by element and share nothing with this one;
        ''' DetectPath is not copied.
        ''' </summary>
        Public Sub Copy(ByRef M2 As MomentLoad)
            Dim L As Integer = IsActive.GetUpperBound(0)
            Dim J As Integer
            M2 = New MomentLoad
            ReDim M2.IsActive(L)
            ReDim M2.IsFavorable(L)
            ReDim M2.M(L)
            For J = 0 To L
                M2.IsActive(J) = IsActive(J)
                M2.IsFavorable(J) = IsFavorable(J)
                M2.M(J) = M(J)
            Next J
            M2.name = name
            M2.WallIndex = WallIndex
            M2.IsPerm = IsPerm
            M2.Z = Z
            M2.X = X
            M2.Type = Type
        End Sub

        ''' <summary>
        ''' M2 is cleared and refilled with one independent copy per load in M1, in the same order.
        ''' </summary>
        Public Shared Sub Copy(ByRef M1 As List(Of MomentLoad), ByRef M2 As List(Of MomentLoad))
            M2.Clear()
            For Each I As MomentLoad In M1
                ' This instance is replaced inside Copy, which assigns a new MomentLoad to its
                ' ByRef argument.
                Dim TMP As MomentLoad = New MomentLoad
                I.Copy(TMP)
                M2.Add(TMP)
            Next I

        End Sub

        ''' <summary>
        ''' The default name uses the count before adding, since + binds tighter than &amp;: with
        ''' two loads already present the new one is "New Moment2".
        ''' </summary>
        Public Shared Sub AddMomentLoad(ByRef ML As List(Of MomentLoad), ByVal iST As Integer, ByRef Windex As Integer, ByRef MyZ As Double, ByRef MyW As MOD_WallTemplate.WallInstance, ByVal nST As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim L As Integer
            L = ML.Count - 1
            ML.Add(New MomentLoad("New Moment" & L + 1, iST, nST, Windex, MyZ, MyW, P3))
        End Sub

        ''' <summary>
        ''' An out-of-range index is caught and ignored, leaving the list unchanged.
        ''' </summary>
        Public Shared Sub DeleteMomentLoad(ByRef ML As List(Of MomentLoad), ByVal Index As Integer)
            Try
                ML.RemoveAt(Index)
            Catch ex As Exception

            End Try
        End Sub


        ''' <summary>
        ''' Text layout: name DIV upper bound, then Z DIV X DIV WallIndex DIV IsPerm, then one line
        ''' per stage of IsActive DIV M DIV IsFavorable, each line ending in vbCrLf; FromString
        ''' reads the same layout back.
        ''' </summary>
        Public Overloads Function ToString(ByVal DIV As String, ByVal MyVER As Double) As String
            ' An empty name is replaced in the field itself, not just in the output.
            If name = "" Then name = " " & vbCrLf
            Dim L As Integer
            Dim J As Integer

            ' If IsActive is not allocated, GetUpperBound throws and L becomes -1, so only the two
            ' header lines are written.
            Try
                L = IsActive.GetUpperBound(0)
            Catch ex As Exception
                L = -1
            End Try


            ' Appends to the function's own return variable, which starts as Nothing and
            ' concatenates as an empty string.
            ToString = ToString & name & DIV & L & vbCrLf
            ToString = ToString & Z & DIV & X & DIV & WallIndex & DIV & IsPerm & vbCrLf
            If L >= 0 Then
                For J = 0 To L
                    ToString = ToString & IsActive(J) & DIV & M(J) & DIV & IsFavorable(J) & vbCrLf
                Next J
            End If
        End Function

        ''' <summary>
        ''' Parses one record starting at n and leaves n just past it, so consecutive calls can read
        ''' consecutive records; each field advances n by its length plus 1 for DIV, which assumes a
        ''' one-character DIV, or plus 2 for vbCrLf.
        ''' </summary>
        Public Overloads Sub FromString(ByRef ML As MomentLoad, ByRef e As String,
                                        ByRef n As Integer,
                                        ByRef DIV As String,
                                        ByRef MyVER As Double,
                                        ByRef nST As Integer)

            Dim TMP As String = ""
            Dim L As Integer
            Dim J As Integer
            Dim Other As Integer
            Other = e.IndexOf(DIV, n) : TMP = e.Substring(n, Other - n)
            ML.name = TMP
            n = n + TMP.Length + 1
            Other = e.IndexOf(vbCrLf, n) : TMP = e.Substring(n, Other - n)
            ' The upper-bound text is converted implicitly to Integer; -1 means no stage lines
            ' follow.
            L = TMP
            n = n + TMP.Length + 2
            Other = e.IndexOf(DIV, n) : TMP = e.Substring(n, Other - n)
            ML.Z = TMP
            n = n + TMP.Length + 1

            Other = e.IndexOf(DIV, n) : TMP = e.Substring(n, Other - n)
            ML.X = TMP
            n = n + TMP.Length + 1

            Other = e.IndexOf(DIV, n) : TMP = e.Substring(n, Other - n)
            ML.WallIndex = TMP
            n = n + TMP.Length + 1

            Other = e.IndexOf(vbCrLf, n) : TMP = e.Substring(n, Other - n)
            ML.IsPerm = TMP
            n = n + TMP.Length + 2

            ' With no stage lines, the arrays are sized to nST and keep default values: inactive,
            ' not favorable, M = 0.
            If L >= 0 Then
                ReDim ML.M(L)
                ReDim ML.IsActive(L)
                ReDim ML.IsFavorable(L)
                For J = 0 To L
                    Other = e.IndexOf(DIV, n) : TMP = e.Substring(n, Other - n)
                    ML.IsActive(J) = TMP
                    n = n + TMP.Length + 1

                    Other = e.IndexOf(DIV, n) : TMP = e.Substring(n, Other - n)
                    ML.M(J) = TMP
                    n = n + TMP.Length + 1

                    Other = e.IndexOf(vbCrLf, n) : TMP = e.Substring(n, Other - n)
                    ML.IsFavorable(J) = TMP
                    n = n + TMP.Length + 2

                Next J
            Else
                ReDim ML.M(nST)
                ReDim ML.IsActive(nST)
                ReDim ML.IsFavorable(nST)
            End If
        End Sub
        ''' <summary>
        ''' An exception from any load stops drawing the rest and is ignored.
        ''' </summary>
        Public Sub DrawAll(ByRef g As Graphics, ByRef P As List(Of MomentLoad), ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef Xo As Double, ByRef Zo As Double, ByRef MyI As ProjectInformation, ByRef SCLP As Double, ByRef MyF As Font) 'ADD DL TO G
            Dim I As Integer
            Try
                For I = 0 To P.Count - 1
                    P(I).Draw(g, P(I), MyN, MyG.ScaleX, MyG.ScaleY, Xo, Zo, MyI, SCLP, MyF)
                Next I
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Returns 0 when the load is inactive in stage MyN, leaving tempEcho untouched; otherwise
        ''' returns M times a factor chosen by IsPerm and IsFavorable, writing the reasoning to
        ''' tempEcho.
        ''' </summary>
        Public Function FindMoment(ByRef MyN As Integer,
                               ByRef tempCase As SoilCodeCase,
                               ByRef tempEcho As String,
                               ByRef MyI As ProjectInformation)
            Dim myVal As Double
            Dim F_val As Double = 1
            If IsActive(MyN) = False Then Return 0.0
            myVal = M(MyN)
            Dim Stemp = ""
            ' IsPerm = False selects the F_LV pair of factors and IsPerm = True the F_LP pair,
            ' each split into favorable and unfavorable.
            If IsPerm = False Then
                Stemp = "* Moment Load " & name & " M= " & M(MyN) & " " & MyI.UnitM & "/" & MyI.UnitL & " is permanent "
                If IsFavorable(MyN) = True Then
                    Stemp &= " favorable "
                    F_val = tempCase.F_LVfavor
                Else
                    Stemp &= " unfavorable "
                    F_val = tempCase.F_LV
                End If
            Else
                Stemp = "* Moment Load " & name & " M= " & M(MyN) & " " & MyI.UnitM & "/" & MyI.UnitL & " is temporary "
                If IsFavorable(MyN) = True Then
                    Stemp &= " favorable "
                    F_val = tempCase.F_LPfavor
                Else
                    Stemp &= " unfavorable "
                    F_val = tempCase.F_LP
                End If
            End If
            Stemp &= ", load factor= " & F_val & vbCrLf
            ' Dividing by F_DriveEarth standardizes the factor, e.g. M = 10, F_LV = 1.3,
            ' F_DriveEarth = 1.3 returns 10 instead of 13.
            If tempCase.UseGlobalMultiplierInParatie = True Then
                Stemp = Stemp & "* moment load standardized by " & tempCase.F_DriveEarth & vbCrLf
                F_val = F_val / tempCase.F_DriveEarth
            End If
            tempEcho = Stemp
            Return F_val * myVal
        End Function
        ''' <summary>
        ''' Picks the factor the same way as FindMoment but ignores IsActive, writes no echo, and
        ''' divides by F_DriveEarth only when the caller asks, not when the case flag is set.
        ''' </summary>
        Public Function ReturnLoadFactor(ByRef MyN As Integer,
                                         ByRef tempCase As SoilCodeCase,
                                         ByVal UseStandardFactor As Boolean)
            Dim F_val As Double = 1
            If IsPerm = False Then
                If IsFavorable(MyN) = True Then
                    F_val = tempCase.F_LVfavor
                Else
                    F_val = tempCase.F_LV
                End If

            Else
                If IsFavorable(MyN) = True Then
                    F_val = tempCase.F_LPfavor
                Else
                    F_val = tempCase.F_LP
                End If

            End If
            If UseStandardFactor = True Then F_val = F_val / tempCase.F_DriveEarth

            Return F_val

        End Function

        ''' <summary>
        ''' For an active stage returns the FindMoment echo followed by a "load step" line with the
        ''' wall's name from WEnames(WallIndex), the depth Z, the literal 2 and the factored moment.
        ''' </summary>
        Public Function Return_ParatieString(ByRef MyN As Integer, ByRef WEnames() As String, ByRef tempCase As SoilCodeCase, ByRef MyI As ProjectInformation) As String

            Dim Astemp As String
            Dim Tmpech As String
            Dim TMP As Double
            Astemp = Nothing
            If IsActive(MyN) Then
                TMP = FindMoment(MyN, tempCase, Tmpech, MyI)
                Dim Stemp As String = "load" & " " & "step" & " " & WEnames(WallIndex) & " " & Z & " " & "2 " & TMP & vbCrLf
                Tmpech = Tmpech & Stemp
            End If
            ' When the stage is inactive Tmpech stays Nothing, which VB treats as equal to "", so
            ' Nothing is returned.
            If Tmpech <> "" Then Astemp = Tmpech
            Return Astemp
        End Function
        Public Sub Move(ByVal DX As Double, ByVal DZ As Double)
            X = X + DX
            Z = Z + DZ
        End Sub
        ''' <summary>
        ''' Lengths scale by U.L and moments by U.F; rounding, when requested, is applied after
        ''' scaling with U.rL and U.rM decimal places.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)

            Dim J As Integer
            X = X * U.L
            Z = Z * U.L
            For J = 0 To M.GetUpperBound(0)
                M(J) = M(J) * U.F
            Next J
            If DoRound = True Then
                X = Math.Round(X, U.rL)
                Z = Math.Round(Z, U.rL)
                For J = 0 To M.GetUpperBound(0)
                    M(J) = Math.Round(M(J), U.rM)
                Next J
            End If
        End Sub
        ''' <summary>
        ''' Recomputes X as the centre of the staged wall at WallIndex; for an inclined wall it
        ''' shifts by (Top - Z) * tan(BetaWall), e.g. Top = 0, Z = -5, BetaWall = 5° adds about
        ''' 0.44.
        ''' </summary>
        Public Sub ExamineXposition(ByRef DS As DesignSection)
            ' Any error is ignored, leaving X at whatever value was last assigned.
            Try
                X = DS.Staging(WallIndex).MyWall.X + DS.Staging(WallIndex).MyWall.W / 2
                If DS.Staging(WallIndex).MyWall.WallIsInclined = True Then
                    X += (DS.Staging(WallIndex).MyWall.Top - Z) * Math.Tan(DS.Staging(WallIndex).MyWall.BetaWall * Math.PI / 180)

                End If
            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Arrays go through the shared array helpers with the "all" option; DetectPath is not
        ''' written.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("MomentLoad")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("name", name)
            w.WriteElementString("X", X)
            WriteBooleanArrayToXM(w, "IsActive", IsActive, "all")
            w.WriteElementString("Z", Z)
            WriteDoubleArrayToXM(w, "M", M, "all")
            w.WriteElementString("Type", Type)
            w.WriteElementString("WallIndex", WallIndex)
            w.WriteElementString("IsPerm", IsPerm)
            WriteBooleanArrayToXM(w, "IsFavorable", IsFavorable, "all")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Wraps the loads in one element named GENNAME carrying the given ID, numbering the items
        ''' from 0.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef L As List(Of MomentLoad), ByRef ID As String)

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim INDEX As Integer = -1
            For Each sx As MomentLoad In L
                INDEX += 1
                sx.WriteToXML(w, INDEX)
            Next
            w.WriteEndElement()
        End Sub
    End Class

#End Region

End Module
End Namespace
