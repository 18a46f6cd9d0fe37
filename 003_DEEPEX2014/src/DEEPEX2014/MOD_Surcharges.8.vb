' Holds one area load as a polygon footprint (X, Y) plus per-stage arrays (IsActive, Z, qZ), a
' name, a colour and a wall index, and moves it between delimited text, XML, unit conversions and
' plan drawings. FromString and ReadXML fill the fields, and WriteToXML writes them back under
' element names that ReadXML matches. GenerateFromPoints builds a load from a point list.
' ModifyUnits, DeleteStage and PlaceWallIndex change it in place, and the DrawPlan overloads
' render it for one stage. IsActive, Z and qZ are kept the same length and indexed by stage, and X
' and Y are kept the same length and indexed by vertex.
Option Strict Off
Option Explicit On
Imports System.Xml
Namespace DEEPEX2014
Partial Module MOD_Surcharges
    Partial Public Class UniformAreaSurcharge

        ''' <summary>
        ''' Reads fields from e starting at cursor n and leaves n just past the last field read, so
        ''' the caller can continue parsing. DIVS separates fields within a line and vbCrLf ends a
        ''' line. The layout is: Name, IsPerm, Windex on one line; the colour; a stage upper bound
        ''' followed by that many plus one rows of IsActive, Z, qZ; then a point upper bound
        ''' followed by rows of X, Y.
        ''' </summary>
        Public Sub FromString(ByRef n As Integer, ByRef e As String, ByVal MyVER As Double, ByVal DIVS As String)
            Dim I, j As Integer
            Dim s2 As Integer
            Dim s1 As String

            ' If the delimiter is missing, IndexOf returns -1 and Substring throws; outside the
            ' Try blocks below, that exception reaches the caller.
            s2 = e.IndexOf(DIVS, n)
            s1 = e.Substring(n, s2 - n)
            Name = s1
            ' The cursor skips the field and its one-character DIVS; with DIVS ";" and e starting
            ' "A;True;", n goes from 0 to 2.
            n = n + s1.Length + 1

            s2 = e.IndexOf(DIVS, n)
            s1 = e.Substring(n, s2 - n)
            IsPerm = CBool(s1)
            n = n + s1.Length + 1

            ' Windex ends the first line, so from here on the cursor steps over the two characters
            ' of vbCrLf.
            s2 = e.IndexOf(vbCrLf, n)
            s1 = e.Substring(n, s2 - n)
            Windex = CInt(s1)
            n = n + s1.Length + 2

            s2 = e.IndexOf(vbCrLf, n)
            s1 = e.Substring(n, s2 - n)
            j = CInt(s1)
            ' The colour is stored as a signed ARGB integer, the same form WriteToXML writes with
            ' ToArgb.
            MyColor = Color.FromArgb(j)
            n = n + s1.Length + 2

            ' This value is an upper bound, not a count: 2 means three stage rows. If the read
            ' fails, the error is swallowed, n does not move and j keeps the value parsed just
            ' before.
            Try
                s2 = e.IndexOf(vbCrLf, n)
                s1 = e.Substring(n, s2 - n)
                j = CInt(s1)
                n = n + s1.Length + 2
            Catch ex As Exception

            End Try

            ' A negative bound, such as -1 for no stages, still leaves one default element in each
            ' array rather than an empty array, so later code that reads index 0 finds a value.
            If j >= 0 Then
                ReDim IsActive(j), Z(j), qZ(j)
                For I = 0 To j
                    s2 = e.IndexOf(DIVS, n)
                    s1 = e.Substring(n, s2 - n)
                    IsActive(I) = CBool(s1)
                    n = n + s1.Length + 1

                    s2 = e.IndexOf(DIVS, n)
                    s1 = e.Substring(n, s2 - n)
                    Z(I) = CDbl(s1)
                    n = n + s1.Length + 1

                    s2 = e.IndexOf(vbCrLf, n)
                    s1 = e.Substring(n, s2 - n)
                    qZ(I) = CDbl(s1)
                    n = n + s1.Length + 2
                Next
            Else
                Try
                    ReDim IsActive(0), Z(0), qZ(0)
                Catch ex As Exception
                End Try
            End If

            ' The second bound gives the last vertex index of the footprint, with the same
            ' fallback rules as the stage bound.
            Try
                s2 = e.IndexOf(vbCrLf, n)
                s1 = e.Substring(n, s2 - n)
                j = CInt(s1)
                n = n + s1.Length + 2
            Catch ex As Exception

            End Try
            If j >= 0 Then
                ReDim X(j), Y(j)
                For I = 0 To j
                    s2 = e.IndexOf(DIVS, n)
                    s1 = e.Substring(n, s2 - n)
                    X(I) = CDbl(s1)
                    n = n + s1.Length + 1

                    s2 = e.IndexOf(vbCrLf, n)
                    s1 = e.Substring(n, s2 - n)
                    Y(I) = CDbl(s1)
                    n = n + s1.Length + 2
                Next
            Else
                Try
                    ReDim X(0), Y(0)
                Catch ex As Exception

                End Try
            End If
        End Sub
        ''' <summary>
        ''' Multiplies coordinates and elevations by U.L and loads by U.S, then optionally rounds to
        ''' U.rL or U.rS decimals. For example, X = 2.5 with U.L = 2 becomes 5.0. Math.Round rounds
        ''' midpoints to even, so 2.25 at one decimal gives 2.2. The two Try blocks are separate so
        ''' that a failure in the point arrays does not stop the stage arrays from being converted.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)


            Dim i As Integer
            Dim a, b As Integer
            Try
                ' Y is walked with X's bound, so Y must be at least as long as X.
                a = X.GetUpperBound(0)
                For i = 0 To a
                    X(i) *= U.L
                    Y(i) *= U.L
                Next
                If DoRound Then
                    For i = 0 To a
                        X(i) = Math.Round(X(i), U.rL)
                        Y(i) = Math.Round(Y(i), U.rL)
                    Next
                End If
            Catch ex As Exception

            End Try
            Try
                ' Z and qZ are walked with IsActive's bound, which relies on the three stage
                ' arrays staying the same length.
                b = IsActive.GetUpperBound(0)
                For i = 0 To b
                    Z(i) *= U.L
                    qZ(i) *= U.S
                Next
                If DoRound Then
                    For i = 0 To b
                        Z(i) = Math.Round(Z(i), U.rL)
                        qZ(i) = Math.Round(qZ(i), U.rS)
                    Next
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Removes the same stage index from all three stage arrays so they stay aligned; the
        ''' footprint is left unchanged.
        ''' </summary>
        Public Sub DeleteStage(ByVal MyN As Integer)
            Array_RemoveItem(IsActive, MyN)
            Array_RemoveItem(Z, MyN)
            Array_RemoveItem(qZ, MyN)
        End Sub
        ''' <summary>
        ''' Only constructs the editor form and does not keep the reference; any exception from its
        ''' constructor is swallowed.
        ''' </summary>
        Public Sub LaunchEdit(ByVal Index As Integer)
            Try
                Dim f As New FRM_AreaSurcharge(Index, 0)
            Catch ex As Exception

            End Try
        End Sub


        ''' <summary>
        ''' Rebuilds the load for stages 0 to nST1 from a point list. Every stage gets load Q1, an
        ''' Integer, so loads come out as whole numbers. Stages from iStage onward are marked
        ''' active. Elevations are overwritten only when OptPassELEVATIONSfromDS is set.
        ''' </summary>
        Public Sub GenerateFromPoints(ByRef DS As DesignSection, ByRef iStage As Integer, ByRef X1() As Double, ByRef Y1() As Double, ByRef Q1 As Integer, ByRef P3 As Project3D_Deep, ByRef nST1 As Integer, ByVal OptPassELEVATIONSfromDS As Boolean)

            ReDim IsActive(nST1)

            ' Preserve keeps existing elevations when they are not overwritten below; growing the
            ' array adds zeros and shrinking it drops the trailing stages.
            ReDim Preserve Z(nST1)
            ReDim qZ(nST1)
            Dim ub As Integer
            ub = X1.GetUpperBound(0)


            Dim i As Integer, j As Integer
            Dim zs As Double
            ' The surface elevation is evaluated once, at the first point and for stage iStage,
            ' and the same value is used for every stage.
            zs = Y_SurfaceGeneral(iStage, X1(0), DS, P3)
            For i = 0 To nST1
                If OptPassELEVATIONSfromDS Then Z(i) = zs

                qZ(i) = Q1
            Next


            ' With nST1 = 4 and iStage = 2, IsActive becomes False, False, True, True, True,
            ' because the fresh ReDim left the earlier entries False.
            For i = iStage To nST1
                IsActive(i) = True
            Next

            ReDim X(ub)
            ReDim Y(ub)

            ' The points are copied element by element into the new arrays, so later edits to X1
            ' and Y1 do not change this load.
            For j = 0 To ub
                X(j) = X1(j)
                Y(j) = Y1(j)
            Next
        End Sub

        ''' <summary>
        ''' Each item is passed to its own PlaceWallIndex, and the inner Try lets the remaining
        ''' items be processed when one fails.
        ''' </summary>
        Public Sub PlaceWallIndexes(ByRef U As List(Of UniformAreaSurcharge), ByRef DS As DesignSection)
            Try
                For i = 0 To U.Count - 1
                    Try
                        U(i).PlaceWallIndex(U(i), DS)
                    Catch ex As Exception

                    End Try
                Next
            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' With one wall, the index is 0. With a right wall, a footprint lying wholly at or left of
        ''' wall 0 gets 0, one lying wholly right of wall 1 gets 1, and any other footprint gets -1.
        ''' With walls at 0 and 20, X from 25 to 30 gives 1, X from 10 to 15 gives -1, and X from -5
        ''' to 0 gives 0.
        ''' </summary>
        Public Sub PlaceWallIndex(ByRef U As UniformAreaSurcharge, ByRef DS As DesignSection)
            'this method will check the outermost point of the surcharge and assign it to the nearest wall
            Dim myMin = Array_FindMin(U.X)
            Dim myMax = Array_FindMax(U.X)
            If Not DS.UseRightWall Then
                U.Windex = 0
            Else
                If myMax <= DS.Staging(0).MyWall.X Then
                    U.Windex = 0
                Else
                    U.Windex = -1
                    If myMin > DS.Staging(1).MyWall.X Then
                        U.Windex = 1
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' Writes an upper bound rather than a count in Number: it is -1 for Nothing or an empty
        ''' list, so no children are written in that case. Each item's ID is its list index,
        ''' converted to a string because Option Strict is Off.
        ''' </summary>
        Public Shared Sub WriteXMLarray(ByRef w As XmlWriter, ByRef U As List(Of UniformAreaSurcharge), ByVal GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            Dim Num As Integer = -1
            If Not U Is Nothing Then Num = U.Count - 1
            w.WriteElementString("Number", Num)
            If Not Num < 0 Then
                For i = 0 To Num
                    U(i).WriteToXML(w, "UniformAreaSurcharge", i)
                Next
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Element names must match the cases in ReadXML exactly, including the lowercase "z" for
        ''' elevations. Booleans are written as True/False text, which CBool reads back.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            WriteBooleanArrayToXM(w, "IsActive", IsActive, "array")
            WriteDoubleArrayToXM(w, "z", Z, "array")
            WriteDoubleArrayToXM(w, "qZ", qZ, "array")
            WriteDoubleArrayToXM(w, "X", X, "array")
            WriteDoubleArrayToXM(w, "Y", Y, "array")

            ' LoadIsGlobalOnly is saved here, while FromString never sets it.
            w.WriteElementString("LoadIsGlobalOnly", LoadIsGlobalOnly)
            w.WriteElementString("IsPerm", IsPerm)
            w.WriteElementString("MyColor", MyColor.ToArgb())

            w.WriteElementString("Windex", Windex)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Replaces the caller's list with a new one. Number is read but not used, so the list
        ''' length comes from the number of UniformAreaSurcharge children. An item with an empty
        ''' name is named from its index; for example, the third item becomes "Area surcharge 2".
        ''' </summary>
        Public Shared Sub ReadXMLarray(ByRef wn As XmlNodeList, ByRef U As List(Of UniformAreaSurcharge))
            U = New List(Of UniformAreaSurcharge)

            Dim Num As Integer
            Dim LastIndex As Integer = -1
            For Each mye As XmlNode In wn
                Dim s As String = mye.LocalName
                Select Case s
                    Case "Number"
                        Num = CInt(mye.InnerText)
                    Case "UniformAreaSurcharge"

                        U.Add(New UniformAreaSurcharge)
                        LastIndex = U.Count - 1
                        U(LastIndex).ReadXML(mye.ChildNodes)
                        If U(LastIndex).Name = "" Then U(LastIndex).Name = "Area surcharge " & LastIndex
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Matches child elements by local name in any order. Unknown elements are ignored, and
        ''' fields whose elements are absent keep their current values.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each mye As XmlNode In wn
                Dim s As String = mye.LocalName
                Select Case s
                    Case "Name" : Name = mye.InnerText
                    Case "IsActive" : ReadBooleanArrayFromXML(mye, IsActive)
                    Case "z" : ReadDoubleArrayFromXML(mye, Z)
                    Case "qZ" : ReadDoubleArrayFromXML(mye, qZ)
                    Case "X" : ReadDoubleArrayFromXML(mye, X)
                    Case "Y" : ReadDoubleArrayFromXML(mye, Y)
                    Case "IsPerm" : IsPerm = CBool(mye.InnerText)
                    Case "MyColor" : MyColor = Color.FromArgb(CInt(mye.InnerText))
                    Case "Windex" : Windex = CInt(mye.InnerText)
                    Case "LoadIsGlobalOnly" : LoadIsGlobalOnly = CBool(mye.InnerText)
                End Select
            Next
        End Sub


        ''' <summary>
        ''' Maps each vertex to screen integers with x = MyXo + (X - Xmin)·ScaleX and y = MyYo +
        ''' (Ymax - Y)·ScaleY, so y is flipped. For example, Xmin 0, ScaleX 10, MyXo 50 and X 3 give
        ''' 80. It then fills and outlines the closed polygon, adds it to GRPB, and keeps a closed
        ''' copy in DetectPathPlan.
        ''' </summary>
        Public Sub DrawPlan(ByRef g As Graphics, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyI As ProjectInformation, ByRef GRPB As Drawing2D.GraphicsPath)

            Dim PenSur As New Pen(Color.Orange)
            PenSur.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
            Dim aa, i, iSt, ii As Integer
            aa = X.GetUpperBound(0)
            Dim MyXsc(aa), MyYsc(aa) As Integer
            Dim lblText$
            Dim f As New Font("Verdana", 8, FontStyle.Bold)
            Dim b As SolidBrush
            Dim mybrush As Object
            Dim c As New SolidBrush(Color.Black)
            ' A stage number past the last stage is clamped to the last stage. IsActive must hold
            ' at least one element.
            iSt = Math.Min(MyN, IsActive.GetUpperBound(0))
            ' An inactive stage is drawn with a light-gray hatch and outline. The label colour
            ' ends as BlanchedAlmond because the second assignment replaces Black.
            If IsActive(iSt) = False Then
                mybrush = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.DottedDiamond, Color.LightGray, Color.Empty)
                c.Color = Color.Black
                PenSur.Color = Color.LightGray
                c.Color = Color.BlanchedAlmond
            Else
                b = New SolidBrush(MyColor)
                mybrush = b
            End If
            Dim MyGP As New System.Drawing.Drawing2D.GraphicsPath
            For i = 0 To aa
                MyXsc(i) = MyXo + (X(i) - MyG.Xmin) * MyG.ScaleX
                MyYsc(i) = MyYo + (MyG.Ymax - Y(i)) * MyG.ScaleY
            Next
            For i = 0 To aa - 1
                MyGP.AddLine(MyXsc(i), MyYsc(i), MyXsc(i + 1), MyYsc(i + 1))
            Next
            ' This segment joins the last vertex back to the first, closing the outline.
            MyGP.AddLine(MyXsc(aa), MyYsc(aa), MyXsc(0), MyYsc(0))
            If GRPB IsNot Nothing Then GRPB.AddPath(MyGP, False)
            g.FillPath(mybrush, MyGP)
            g.DrawPath(PenSur, MyGP)

            ' The label is drawn only when zoomed in past 10 pixels per unit. The line below reads
            ' MyXsc(1), so the footprint needs at least two vertices.
            If MyG.ScaleX > 10 Then
                ii = CInt(0.5 * (MyXsc(0) + MyXsc(1)) - 40)
                ' The label shows the load of the clamped stage, rounded to two decimals, followed
                ' by the project's unit text.
                lblText = Me.Name & " q=" & Math.Round(Me.qZ(iSt), 2) & " " & MyI.UnitS
                g.DrawString(lblText, f, c, MyXsc(0) - 20, MyYsc(0))
            End If
            ' AddPath copies the figure into a new path, so the copy remains valid after MyGP is
            ' disposed below.
            If DetectPathPlan Is Nothing Then DetectPathPlan = New DetectionPath
            DetectPathPlan.GRP = New Drawing2D.GraphicsPath
            DetectPathPlan.GRP.AddPath(MyGP, False)
            DetectPathPlan.GRP.CloseFigure()

            PenSur.Dispose()
            f.Dispose()
            c.Dispose()
            ' mybrush is held as Object because it is either a HatchBrush or a SolidBrush, and the
            ' cast to IDisposable releases either kind.
            CType(mybrush, IDisposable).Dispose()
            MyGP.Dispose()
        End Sub
        ''' <summary>
        ''' Same drawing as the first overload, except that the polygon is merged into REG. Because
        ''' REG is ByRef, a caller passing Nothing receives a new Region built from this path.
        ''' </summary>
        Public Sub DrawPlan(ByRef g As Graphics, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyI As ProjectInformation, ByRef REG As Region)
            Dim PenSur As New Pen(Color.Orange)
            PenSur.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
            Dim aa, i, iSt, ii As Integer
            aa = X.GetUpperBound(0)
            Dim MyXsc(aa), MyYsc(aa) As Integer
            Dim lblText$
            Dim f As New Font("Verdana", 8, FontStyle.Bold)
            Dim b As SolidBrush
            Dim mybrush As Object
            Dim c As New SolidBrush(Color.Black)
            iSt = Math.Min(MyN, IsActive.GetUpperBound(0))
            If IsActive(iSt) = False Then
                mybrush = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.DottedDiamond, Color.LightGray, Color.Empty)
                c.Color = Color.Black
                PenSur.Color = Color.LightGray
                c.Color = Color.BlanchedAlmond
            Else
                b = New SolidBrush(MyColor)
                mybrush = b
            End If
            Dim MyGP As New System.Drawing.Drawing2D.GraphicsPath
            For i = 0 To aa
                MyXsc(i) = MyXo + (X(i) - MyG.Xmin) * MyG.ScaleX
                MyYsc(i) = MyYo + (MyG.Ymax - Y(i)) * MyG.ScaleY
            Next
            For i = 0 To aa - 1
                MyGP.AddLine(MyXsc(i), MyYsc(i), MyXsc(i + 1), MyYsc(i + 1))
            Next
            MyGP.AddLine(MyXsc(aa), MyYsc(aa), MyXsc(0), MyYsc(0))
            If REG IsNot Nothing Then
                ' The figure is closed before the union so the region is taken from a closed
                ' polygon.
                MyGP.CloseFigure()
                REG.Union(MyGP)
            Else
                REG = New Region(MyGP)
            End If
            g.FillPath(mybrush, MyGP)
            g.DrawPath(PenSur, MyGP)

            If MyG.ScaleX > 10 Then
                ii = CInt(0.5 * (MyXsc(0) + MyXsc(1)) - 40)
                lblText = Me.Name & " q=" & Math.Round(Me.qZ(iSt), 2) & " " & MyI.UnitS
                g.DrawString(lblText, f, c, MyXsc(0) - 20, MyYsc(0))
            End If
            If DetectPathPlan Is Nothing Then DetectPathPlan = New DetectionPath
            DetectPathPlan.GRP = New Drawing2D.GraphicsPath
            DetectPathPlan.GRP.AddPath(MyGP, False)
            DetectPathPlan.GRP.CloseFigure()
            PenSur.Dispose()
            f.Dispose()
            c.Dispose()
            CType(mybrush, IDisposable).Dispose()
            MyGP.Dispose()
        End Sub

        ''' <summary>
        ''' Fills active stages with MyColorUser instead of MyColor and can skip the outline. This
        ''' overload does not update DetectPathPlan.
        ''' </summary>
        Public Sub DrawPlan(ByRef g As Graphics, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyI As ProjectInformation, ByRef GRPB As Drawing2D.GraphicsPath, ByRef MyColorUser As Color, Optional DrawLinePaths As Boolean = True)

            Dim PenSur As New Pen(Color.Orange)
            PenSur.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
            Dim aa, i, iSt, ii As Integer
            aa = X.GetUpperBound(0)
            Dim MyXsc(aa), MyYsc(aa) As Integer
            Dim lblText$
            Dim f As New Font("Verdana", 8, FontStyle.Bold)
            Dim b As SolidBrush
            Dim mybrush As Object
            Dim c As New SolidBrush(Color.Black)
            iSt = Math.Min(MyN, IsActive.GetUpperBound(0))
            If IsActive(iSt) = False Then
                mybrush = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.DottedDiamond, Color.LightGray, Color.Empty)
                c.Color = Color.Black
                PenSur.Color = Color.LightGray
                c.Color = Color.BlanchedAlmond
            Else
                b = New SolidBrush(MyColorUser)
                mybrush = b
            End If
            Dim MyGP As New System.Drawing.Drawing2D.GraphicsPath
            For i = 0 To aa
                MyXsc(i) = MyXo + (X(i) - MyG.Xmin) * MyG.ScaleX
                MyYsc(i) = MyYo + (MyG.Ymax - Y(i)) * MyG.ScaleY
            Next
            For i = 0 To aa - 1
                MyGP.AddLine(MyXsc(i), MyYsc(i), MyXsc(i + 1), MyYsc(i + 1))
            Next
            MyGP.AddLine(MyXsc(aa), MyYsc(aa), MyXsc(0), MyYsc(0))
            If GRPB IsNot Nothing Then GRPB.AddPath(MyGP, False)
            g.FillPath(mybrush, MyGP)
            If DrawLinePaths Then g.DrawPath(PenSur, MyGP)

            If MyG.ScaleX > 10 Then
                ii = CInt(0.5 * (MyXsc(0) + MyXsc(1)) - 40)
                lblText = Me.Name & " q=" & Math.Round(Me.qZ(iSt), 2) & " " & MyI.UnitS
                g.DrawString(lblText, f, c, MyXsc(0) - 20, MyYsc(0))
            End If
            PenSur.Dispose()
            f.Dispose()
            c.Dispose()
            CType(mybrush, IDisposable).Dispose()
            MyGP.Dispose()
        End Sub
        ''' <summary>
        ''' Combines the region merging of the second overload with the user colour of the third. It
        ''' also refreshes DetectPathPlan, but without the CloseFigure call that the first two
        ''' overloads make.
        ''' </summary>
        Public Sub DrawPlan(ByRef g As Graphics, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyI As ProjectInformation, ByRef REG As Region, ByRef MyColorUser As Color, Optional DrawLinePaths As Boolean = True)
            Dim PenSur As New Pen(Color.Orange)
            PenSur.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
            Dim aa, i, iSt, ii As Integer
            aa = X.GetUpperBound(0)
            Dim MyXsc(aa), MyYsc(aa) As Integer
            Dim lblText$
            Dim f As New Font("Verdana", 8, FontStyle.Bold)
            Dim b As SolidBrush
            Dim mybrush As Object
            Dim c As New SolidBrush(Color.Black)
            iSt = Math.Min(MyN, IsActive.GetUpperBound(0))
            If IsActive(iSt) = False Then
                mybrush = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.DottedDiamond, Color.LightGray, Color.Empty)
                c.Color = Color.Black
                PenSur.Color = Color.LightGray
                c.Color = Color.BlanchedAlmond
            Else
                b = New SolidBrush(MyColorUser)
                mybrush = b
            End If
            Dim MyGP As New System.Drawing.Drawing2D.GraphicsPath
            For i = 0 To aa
                MyXsc(i) = MyXo + (X(i) - MyG.Xmin) * MyG.ScaleX
                MyYsc(i) = MyYo + (MyG.Ymax - Y(i)) * MyG.ScaleY
            Next
            For i = 0 To aa - 1
                MyGP.AddLine(MyXsc(i), MyYsc(i), MyXsc(i + 1), MyYsc(i + 1))
            Next
            MyGP.AddLine(MyXsc(aa), MyYsc(aa), MyXsc(0), MyYsc(0))
            If REG IsNot Nothing Then
                MyGP.CloseFigure()
                REG.Union(MyGP)
            Else
                REG = New Region(MyGP)
            End If
            g.FillPath(mybrush, MyGP)
            If DrawLinePaths Then g.DrawPath(PenSur, MyGP)

            If MyG.ScaleX > 10 Then
                ii = CInt(0.5 * (MyXsc(0) + MyXsc(1)) - 40)
                lblText = Me.Name & " q=" & Math.Round(Me.qZ(iSt), 2) & " " & MyI.UnitS
                g.DrawString(lblText, f, c, MyXsc(0) - 20, MyYsc(0))
            End If
            If DetectPathPlan Is Nothing Then DetectPathPlan = New DetectionPath
            DetectPathPlan.GRP = New Drawing2D.GraphicsPath
            DetectPathPlan.GRP.AddPath(MyGP, False)
            PenSur.Dispose()
            f.Dispose()
            c.Dispose()
            CType(mybrush, IDisposable).Dispose()
            MyGP.Dispose()
        End Sub
    End Class
End Module
End Namespace
