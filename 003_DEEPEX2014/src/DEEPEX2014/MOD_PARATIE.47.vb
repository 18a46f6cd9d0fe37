' Holds the input records for a retaining-wall model and the point loads or imposed displacements
' that act on its walls. Three plain structures group the data for a wall cell, a wire and a
' pressure zone. PrescribedLoad stores one point action with one active flag per construction
' stage. Shared helpers keep every load's IsActive array the same length when stages are added,
' inserted or deleted, and they read that length from the first load in the list. Instance methods
' draw the load, hit-test it, convert its units, copy it, and round-trip it through delimited text
' or XML.
Imports System.Math
Imports System.Xml
Imports DEEPEX2014.DXFLibCS2020.DXFLibCsharpTest
Imports DEEPEX2014.GeometryLibNet
Imports MathNet.Numerics.Optimization

Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' Data for one wall cell: owner ids, elevation, translational and rotational stiffness, two
    ''' cosines, the stage range STEP1..STEP2 in which it exists, material and wall index.
    ''' </summary>
    Public Structure PPARATIE_CELA
        Dim ename As String 'id parati
        Dim wname As String 'id muro
        Dim z As Double 'quota cella
        Dim kt As Double  'rigidezza traslazionale cella (riferita ad 1 metro di larghezza)
        Dim kr As Double  'rigidezza rotazionale
        Dim cos1 As Double 'cosH cella
        Dim cos2 As Double 'cosH cella
        Dim STEP1 As Integer  'STATOiniziale
        Dim STEP2 As Integer  'stato finale
        Dim mat As String
        Dim Windex As Integer 'index del muro(prec)
    End Structure

    ''' <summary>
    ''' Data for one wire or anchor: owner ids, material, angles, pretension, head elevation and
    ''' start abscissa, stage range, a current stage, total length and wall index.
    ''' </summary>
    Public Structure PARATIE_WIRE
        Dim ename As String 'id parati
        Dim wname As String 'id muro
        Dim mat As String    'id materiale
        Dim a_L As Double    'angolo flessionale as radiant
        Dim pinit As Double  'PRETENSIONE
        Dim alpha As Double 'angolo fra buca e piano orizz.
        Dim Z As Double 'ZZ del vincolo di testa
        Dim A As Double 'ascissa dell'estremo iniziale muro
        Dim STEP1 As Integer  'STATOiniziale
        Dim STEP2 As Integer  'stato finale
        Dim mySTEP As Integer
        Dim L As Double      'LUNGHEZZA TOTALE GEOMETRICA
        Dim Windex As Integer
    End Structure

    ''' <summary>
    ''' A pressure zone given by normalized pressures at its bottom and top and the elevation range
    ''' Zbott..Ztop over which it applies.
    ''' </summary>
    Public Structure PARATIE_WOOD
        Dim Pbott As Double 'pressione sul fondo GIA' NORMALIZZATA A1 Ton/mq
        Dim Ptop As Double  'pressione sul fondo GIA' NORMALIZZATA a 1 ton/mq
        Dim Zbott As Double  'minima quota della zona di applicazione
        Dim Ztop As Double   'massima quota della zona di applicaizone
    End Structure


End Module
End Namespace


Namespace DEEPEX2014
Public Module MOD_PrescribedConditions


    ''' <summary>
    ''' Contiene una serie di carichi concentrati e/o spostamenti prescritti all'interno del dominio della buca
    ''' Ogni punto agisce su di uno dei muri. Il carico o spostamento prescritto puo' agire su qualsiasi grado di liberta'.
    ''' Per lo spostamento prescritto si fa riferimento ad un locating di spostamento prescritto che agisce in manier puntuale.
    ''' </summary>
    Public Class PrescribedLoad
        ''' <summary>
        ''' One flag per stage, indexed 0 to the upper bound. The stage helpers below assume all
        ''' loads in a list share the upper bound of P(0).
        ''' </summary>
        Public IsActive() As Boolean 'indica lo stato di attivazione del punto di carico
        Public WallIndex As Integer 'Muro di appartenenza
        Public X As Double 'ascissa 
        Public Z As Double 'coordinat Z connessa col sistema inferiore del MODE---(quota o distanza dalla testa muro)
        Public VAL As Double 'valore della forza o spostamento imposto
        Public iDIR As Integer '1= forza concentrata; 2=spostamento in orizzontale congruente, 3= spstamento in verticale
        Public Type As Integer ' 0=relativo o incrementale 1=assoluto
        Public DetectPath As DetectionPath

        ''' <summary>
        ''' Builds a load and appends it to P, so the new item's index is the old P.Count. IsActive
        ''' gets nST+1 entries: false before MyN, true from MyN to nST. The load therefore switches
        ''' on at stage MyN and stays on. Example: MyN=2, nST=4 gives F,F,T,T,T. If MyN is greater
        ''' than nST, the second loop does not run and no stage is active.
        ''' </summary>
        Public Shared Sub Add_PrescribedLoad(ByRef P As List(Of PrescribedLoad), ByVal VAL As Double, ByRef X1 As Double, ByVal TYPE As Integer, ByVal Z As Double, ByVal Windex As Integer, ByVal iDIR As Integer, ByVal MyN As Integer, ByVal nST As Integer)
            Dim nMAX, I As Integer
            nMAX = P.Count

            Dim XPRL As New PrescribedLoad
            XPRL.iDIR = iDIR
            XPRL.X = X1
            XPRL.WallIndex = Windex
            XPRL.Type = TYPE
            XPRL.Z = Z
            ReDim Preserve XPRL.IsActive(nST)
            For I = 0 To nST
                XPRL.IsActive(I) = False
            Next
            For I = MyN To nST
                XPRL.IsActive(I) = True
            Next

            XPRL.VAL = VAL

            P.Add(XPRL)
        End Sub
        ''' <summary>
        ''' Draws the marker at screen X = Xo + SCLX*(X - Left) and Y = Zo + (Top - Z)*SCLY, so a
        ''' higher Z plots higher. Example: Top=10, Z=4, SCLY=20, Zo=50 gives Y=170. At a stage
        ''' where the load is inactive, it is drawn gray with a blank label.
        ''' </summary>
        Public Sub Draw_PrescribedLoad(ByRef g As Graphics, ByRef MyN As Integer, ByRef SCLX As Double, ByRef SCLY As Double, ByRef Xo As Double, ByRef Zo As Double, ByRef MyI As ProjectInformation, ByRef SCLP As Double, ByRef MyF As Font)
            Dim AscR As Color = Color.Red
            Dim X2, Y2 As Double
            Dim X1, Y1 As Single
            Dim PEN As New Pen(Color.Red)
            Dim DataSerieStyle As MODgraphs.DataSeriesSettings
            Dim B1 As New SolidBrush(Color.White)
            With DataSerieStyle
                .AutoLine = False
                .MarkStyle = MODgraphs.MarkerStyle.Square
                .MyPen = New Pen(Color.DarkGray)
                .MyPen.Width = 2
                .UseBackColor = True
                .BackColor = Color.White
                .ForeColor = Color.DarkGray
            End With

            Dim X, Y As Double 'coordinate monitor
            Dim testo As String
            X = Xo + SCLX * (Me.X - MyI.Left)
            Y = Zo + (MyI.Top - Me.Z) * SCLY
            If (iDIR = 1) Then
                Y2 = Y
                ' The arrow runs horizontally for 2*SCLP*VAL pixels, and the sign of VAL sets its
                ' direction. Example: SCLP=5 and VAL=3 give 30 px to the right.
                X2 = X + 2 * (SCLP) * VAL
                testo = Math.Round(VAL, 2) & " " & MyI.UnitD
                If (Not IsActive(MyN)) Then
                    AscR = Color.DarkGray
                    testo = " "
                Else
                    DataSerieStyle.MyPen.Color = Color.Red
                    If (Type = 0) Then
                        testo = testo & " rel"
                    ElseIf (Type = 1) Then
                        testo = testo & " abs"
                    End If
                End If
                X1 = X - 3
                Y1 = Y - 3
                g.FillEllipse(B1, X1, Y1, 6, 6)
                g.DrawEllipse(DataSerieStyle.MyPen, X1, Y1, 6, 6)

                Try
                    MODgraphs.Draw_Arrow_FromToGR(g, 0, 0, X, Y, X2, Y2, testo, True, AscR, MyF)
                    ' A zero value gives a zero-length arrow, so the label is written separately,
                    ' 10 px right of and 2 px above the marker box corner.
                    If (VAL = 0 And Me.IsActive(MyN)) Then
                        X1 += 10
                        Y1 -= 2
                        g.DrawString(testo, MyF, Brushes.Red, X1, Y1)
                    End If

                Catch ex As Exception
                    testo = testo
                End Try
            ElseIf (iDIR = 2) Then
                testo = Math.Round(Me.VAL, 2) & " deg."
                If (Not IsActive(MyN)) Then
                    AscR = Color.LightGray
                    PEN.Color = Color.LightGray
                    testo = " "
                Else
                    DataSerieStyle.MyPen.Color = Color.Red
                    DataSerieStyle.ForeColor = Color.Red
                    If (Type = 0) Then
                        testo = testo & " rel"
                    ElseIf (Type = 1) Then
                        testo = testo & " abs"
                    End If
                    AscR = Color.Red
                    PEN.Color = Color.Red
                    PEN.Width = 1
                End If
                Dim xc, yc As Integer
                ' Assigning to Integer rounds the coordinates to whole pixels for DrawLine.
                xc = X
                yc = Y
                X1 = X - 3
                Y1 = Y - 3
                g.FillEllipse(B1, X1, Y1, 6, 6)
                g.DrawEllipse(DataSerieStyle.MyPen, X1, Y1, 6, 6)
                g.DrawLine(PEN, xc, yc, xc + 20, yc)
                Dim a As Double
                ' Converts the value from degrees to radians and negates it to match the downward
                ' screen Y axis. Example: VAL=30 gives about -0.5236. Zero is replaced by -0.01 so
                ' the leader still has a sweep to draw.
                a = -Me.VAL * Math.PI / 180
                If a = 0 Then a = -0.01
                MODgraphs.DrawLeaderAngle(g, X, Y, 0, a, 2, 10, 20, testo, AscR)
            ElseIf (iDIR = 3) Then   'spostamento in verticale
                ' The label uses three decimals and the UnitM/UnitL units. The leader angle below
                ' still treats VAL as degrees, with no zero substitution.
                testo = Math.Round(Me.VAL, 3) & " " & MyI.UnitM & "/" & MyI.UnitL
                If (Not IsActive(MyN)) Then
                    AscR = Color.LightGray
                    PEN.Color = Color.LightGray
                    testo = " "
                Else
                    AscR = Color.Red
                    PEN.Color = Color.Red
                    DataSerieStyle.ForeColor = Color.Red

                End If
                Dim xc, yc As Integer
                xc = X
                yc = Y
                X1 = X - 3
                Y1 = Y - 3
                g.FillEllipse(B1, X1, Y1, 6, 6)
                g.DrawEllipse(PEN, X1, Y1, 6, 6)
                g.DrawLine(PEN, xc, yc, xc + 20, yc)
                MODgraphs.DrawLeaderAngle(g, X, Y, 0, -VAL * Math.PI / 180, 2, 10, 20, testo, AscR)

            End If
            ' Disposes the pen and brushes created in this call, including the pen made inside the
            ' With block.
            PEN.Dispose()
            B1.Dispose()
            DataSerieStyle.MyPen.Dispose()
        End Sub
        ''' <summary>
        ''' Removes the load at index nDEL. An out-of-range index is swallowed and leaves the list
        ''' unchanged.
        ''' </summary>
        Public Shared Sub Delete_PrescribedLoad(ByRef P As List(Of PrescribedLoad), ByRef nDEL As Integer)
            Try
                P.RemoveAt(nDEL)
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Copies every stored field into P2 and resizes its IsActive to this load's upper bound
        ''' before copying the flags one by one, so P2 ends with its own array of the same length.
        ''' </summary>
        Public Sub Copy_Prescribed(ByRef P2 As PrescribedLoad)
            Dim nST, I As Integer
            nST = Me.IsActive.GetUpperBound(0)
            ReDim Preserve P2.IsActive(nST)
            P2.iDIR = Me.iDIR
            P2.Type = Me.Type
            P2.WallIndex = Me.WallIndex
            P2.X = Me.X
            P2.Z = Me.Z
            P2.VAL = Me.VAL
            For I = 0 To nST
                P2.IsActive(I) = Me.IsActive(I)
            Next
        End Sub
        ''' <summary>
        ''' Shifts the load position by the given offsets in model units.
        ''' </summary>
        Public Sub Move_Prescribed(ByRef DX As Double, ByRef DZ As Double)
            Me.X += DX
            Me.Z += DZ

        End Sub
        ''' <summary>
        ''' Scales X and Z by the length factor. VAL's factor depends on iDIR: Dx for a force and F
        ''' for iDIR 3, while iDIR 2 is left unchanged. With DoRound set, each value is then rounded
        ''' to the matching digit count.
        ''' </summary>
        Public Sub ModifyUnits_Prescribed(ByRef U As UnitConversion, ByRef DoRound As Boolean)

            Me.X *= U.L
            Me.Z *= U.L

            Select Case iDIR
                Case 1 ' forza concentrata
                    Me.VAL *= U.Dx
                Case 2 ' spostamento in orizzontale relativo a Z
                    ' lo spostamento non ha unita'

                Case 3 'spostamento costante in vetricale
                    Me.VAL *= U.F
            End Select

            If DoRound Then
                Me.X = Math.Round(X, U.rL)
                Me.Z = Math.Round(Z, U.rL)
                Select Case iDIR
                    Case 1
                        Me.VAL = Math.Round(Me.VAL, U.rDx)
                    Case 2

                    Case 3
                        Me.VAL = Math.Round(Me.VAL, U.rM)

                End Select
            End If


        End Sub
        ''' <summary>
        ''' Extends every load's IsActive by one slot and copies the previous last flag into it, so
        ''' a load active at the end stays active. Example: F,T becomes F,T,T. Any exception is
        ''' swallowed.
        ''' </summary>
        Public Shared Sub AddStage_PrescribedLoads(ByRef P As List(Of PrescribedLoad))
            If P.Count = 0 Then
                Exit Sub
            End If
            Try
                Dim nPL, I, nCB As Integer
                nPL = P.Count - 1
                If (nPL < 0) Then
                    Exit Sub
                End If
                nCB = P.Item(0).IsActive.GetUpperBound(0)
                nCB += 1
                For I = 0 To nPL
                    ReDim Preserve P.Item(I).IsActive(nCB)
                    P.Item(I).IsActive(nCB) = P.Item(I).IsActive(nCB - 1)
                Next

            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Removes stage MyN from every load by shifting later flags down one place and dropping
        ''' the last slot. Example: F,T,T,F with MyN=1 gives F,T,F. If MyN is at or past the last
        ''' index, the shift loop is skipped and only the last slot is dropped.
        ''' </summary>
        Public Shared Sub DeleteStage_PrescribedLoads(ByRef P As List(Of PrescribedLoad), ByVal MyN As Integer)
            Try

                Dim I, t As Integer
                Dim nPL, nST As Integer
                nPL = P.Count - 1
                If (nPL < 0) Then
                    Exit Sub
                End If
                nST = P.Item(0).IsActive.GetUpperBound(0)
                For I = 0 To nPL
                    For t = MyN To nST - 1
                        P.Item(I).IsActive(t) = P.Item(I).IsActive(t + 1)
                    Next
                    ReDim Preserve P.Item(I).IsActive(nST - 1)

                Next

            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Duplicates stage MyN for every load. After the append, flags from MyN onward move up one
        ''' place, so slots MyN and MyN+1 both hold the old MyN flag. Example: F,T,F with MyN=1
        ''' gives F,T,T,F.
        ''' </summary>
        Public Shared Sub InsertStage_PrescribedLoads(ByRef P As List(Of PrescribedLoad), ByVal MyN As Integer)
            Try
                Dim I, t, nST, nPL As Integer
                nPL = P.Count - 1
                If (nPL < 0) Then
                    Exit Sub
                End If
                ' Must run before nST is read, so the upper bound already includes the new slot
                ' that the shift loop writes into.
                AddStage_PrescribedLoads(P)

                nST = P.Item(0).IsActive.GetUpperBound(0)
                For I = 0 To nPL
                    For t = nST To MyN + 1 Step -1

                        P.Item(I).IsActive(t) = P.Item(I).IsActive(t - 1)
                    Next
                Next

            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Hit test in model coordinates against X and Z rounded to integers by CInt, using a
        ''' square window of ±1, or ±0.5 when UnitSystem is 2. Example: X=3.4 gives xc=3, so a click
        ''' at 3.9 hits and a click at 4.1 misses.
        ''' </summary>
        Public Function Detect_Prescribed(ByRef X As Double, ByRef Y As Double, ByRef MyInfo As ProjectInformation) As Boolean
            Dim tol As Double = 1
            Dim xc, yc As Integer

            If (MyInfo.UnitSystem = 2) Then
                tol = 0.5
            End If
            Detect_Prescribed = False
            yc = CInt(Z)
            xc = CInt(Me.X)

            If (X <= xc + tol And X >= xc - tol) Then
                If (Y >= yc - tol And Y <= yc + tol) Then
                    Detect_Prescribed = True

                End If
            End If

        End Function
        ''' <summary>
        ''' Appends two CRLF-terminated lines to s. The first holds WallIndex, X, Z, iDIR, VAL, Type
        ''' and the IsActive upper bound (not the count). The second holds the flags as True/False
        ''' text. Example with ";" and three stages: "0;1.5;-2;1;10;0;2" then "False;True;True".
        ''' StringToPrescribedLoad reads fields in this same order.
        ''' </summary>
        Public Sub PrescribedLoadToString(ByRef s As String, ByVal DIVC As String)
            Dim nCB, I As Integer
            nCB = Me.IsActive.GetUpperBound(0)
            s = s & WallIndex & DIVC & X & DIVC & Z & DIVC & iDIR & DIVC & VAL & DIVC & Type & DIVC & nCB & vbCrLf
            For I = 0 To nCB
                s = s & IsActive(I)
                If I < nCB Then s = s + DIVC Else s = s + vbCrLf

            Next

        End Sub
        ''' <summary>
        ''' Parses one record written by PrescribedLoadToString, starting at index n. After each
        ''' field, n moves past the field and its separator, assuming a one-character DIVS and a
        ''' two-character CRLF. On return, n points at the next record, so calls can be chained. A
        ''' missing separator makes IndexOf return -1, and Substring then throws.
        ''' </summary>
        Public Sub StringToPrescribedLoad(ByRef s As String, ByRef n As Integer, ByRef DIVS As String)
            Dim nCB, I As Integer
            Dim S_ As String
            Dim n1 As Integer
            n1 = s.IndexOf(DIVS, n)
            S_ = s.Substring(n, n1 - n)
            Me.WallIndex = CInt(S_)
            n = n + S_.Length + 1

            n1 = s.IndexOf(DIVS, n)
            S_ = s.Substring(n, n1 - n)
            Me.X = CDbl(S_)
            n = n + S_.Length + 1

            n1 = s.IndexOf(DIVS, n)
            S_ = s.Substring(n, n1 - n)
            Me.Z = CDbl(S_)
            n = n + S_.Length + 1

            n1 = s.IndexOf(DIVS, n)
            S_ = s.Substring(n, n1 - n)
            Me.iDIR = CInt(S_)
            n = n + S_.Length + 1

            n1 = s.IndexOf(DIVS, n)
            S_ = s.Substring(n, n1 - n)
            Me.VAL = CDbl(S_)
            n = n + S_.Length + 1

            n1 = s.IndexOf(DIVS, n)
            S_ = s.Substring(n, n1 - n)
            Me.Type = CInt(S_)
            n = n + S_.Length + 1

            n1 = s.IndexOf(vbCrLf, n)
            S_ = s.Substring(n, n1 - n)
            nCB = CInt(S_)
            n = n + S_.Length + 2
            ' nCB is an upper bound, so the array gets nCB+1 flags.
            ReDim Preserve Me.IsActive(nCB)
            For I = 0 To nCB
                ' Every flag but the last ends at DIVS; the last ends at the line's CRLF.
                If I < nCB Then
                    n1 = s.IndexOf(DIVS, n)
                    S_ = s.Substring(n, n1 - n)
                    Me.IsActive(I) = CBool(S_)
                    n = n + S_.Length + 1
                ElseIf I = nCB Then

                    n1 = s.IndexOf(vbCrLf, n)
                    S_ = s.Substring(n, n1 - n)
                    Me.IsActive(I) = CBool(S_)
                    n = n + S_.Length + 2
                End If
            Next

        End Sub
        ''' <summary>
        ''' Writes one PrescribedLoad element with an ID attribute, the IsActive array and each
        ''' scalar field as a child element with text from CStr.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("PrescribedLoad")
            w.WriteAttributeString("ID", ID)
            WriteBooleanArrayToXM(w, "IsActive", Me.IsActive, "ALL")
            w.WriteElementString("WallIndex", CStr(WallIndex))
            w.WriteElementString("X", CStr(Me.X))
            w.WriteElementString("Z", CStr(Me.Z))
            w.WriteElementString("VAL", CStr(Me.VAL))
            w.WriteElementString("iDIR", CStr(Me.iDIR))
            w.WriteElementString("Type", CStr(Me.Type))
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Wraps the list in a GENNAME element. Each child's ID is its list position (0, 1, 2, …)
        ''' converted to text.
        ''' </summary>
        Public Shared Sub WriteToXMLlist(ByRef w As System.Xml.XmlWriter, ByRef L As List(Of PrescribedLoad), ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            Dim I As Integer = -1
            For Each c As PrescribedLoad In L
                I += 1
                c.WriteToXML(w, I)
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears L first, so the XML replaces the current contents. Only child nodes named
        ''' PrescribedLoad become loads; other nodes are skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of PrescribedLoad))

            L.Clear()
            Dim wnn As XmlNode
            For Each wnn In wn
                Select Case wnn.LocalName
                    Case "PrescribedLoad"
                        Dim c As New PrescribedLoad
                        c.ReadXML(wnn.ChildNodes)
                        L.Add(c)


                End Select
            Next
        End Sub
        ''' <summary>
        ''' Fields are matched by element name, so element order does not matter. A missing element
        ''' leaves that field at its current value, and unknown elements are ignored.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            Dim wnn As XmlNode
            For Each wnn In wn
                Select Case wnn.LocalName
                    Case "IsActive"
                        ReadBooleanArrayFromXML(wnn, Me.IsActive)
                    Case "WallIndex"
                        Me.WallIndex = CInt(wnn.InnerText)
                    Case "X"
                        Me.X = CDbl(wnn.InnerText)
                    Case "Z"
                        Me.Z = CDbl(wnn.InnerText)
                    Case "VAL"
                        Me.VAL = CDbl(wnn.InnerText)
                    Case "iDIR"
                        Me.iDIR = CInt(wnn.InnerText)
                    Case "Type"
                        Me.Type = CInt(wnn.InnerText)


                End Select
            Next

        End Sub

    End Class
End Module
End Namespace
