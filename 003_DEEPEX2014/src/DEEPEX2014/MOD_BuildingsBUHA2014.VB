Namespace DEEPEX2014
Partial Module MOD_Buildings
    Partial Public Class BuildingColumn

        'Support


        Public Sub Draw_Column2D(ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef g As Drawing.Graphics, ByRef SCLx As Double, ByRef SCLz As Double, ByRef Xo As Integer, ByRef Zo As Integer, ByRef DrawWithinLimits As Boolean)
            If IsActive(MyN) = False Then Exit Sub
            If DrawWithinLimits = True Then
                If Zt > MyG.Ymax Or Zb < MyG.Ymin Then Exit Sub
            End If
            Dim pen As New Drawing.Pen(Drawing.Color.Black)
            pen.Width = 1
            Dim X As Integer
            Dim Z As Integer
            Dim W As Integer
            Dim H As Integer
            Dim f As New Drawing.Font("Arial", 8, Drawing.FontStyle.Regular)
            Dim solidBrush As New Drawing.SolidBrush(Drawing.Color.LightGray)
            Dim B As Double
            If SEC.IsCircular = True Then
                B = SEC.r
            Else
                B = SEC.bx
            End If
            If DrawWithinLimits = True Then
                If Zt > MyG.Ymax Or Zb < MyG.Ymin Then Exit Sub
            End If
            X = Xo + (Xt - B / 2 - MyG.Xmin) * SCLx 'transformazione coordinate
            Z = Zo + (MyG.Ymax - Zt) * SCLz
            W = B * SCLx 'transformazione coordinate
            H = (Zt - Zb) * SCLz
            g.FillRectangle(solidBrush, X, Z, W, H)
            g.DrawRectangle(pen, X, Z, W, H)
        End Sub
        Public Sub Draw_Column2D_RotatedAxis(ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef g As Drawing.Graphics, ByRef SCLx As Double, ByRef SCLz As Double, ByRef Xo As Integer, ByRef Zo As Integer, ByRef DrawWithinLimits As Boolean, ByRef THETAdeg As Double, ByRef xWall As Double, ByRef yWall As Double)
            If IsActive(MyN) = False Then Exit Sub
            If DrawWithinLimits = True Then
                If Zt > MyG.Ymax Or Zb < MyG.Ymin Then Exit Sub
            End If
            Dim pen As New Drawing.Pen(Drawing.Color.Black)
            pen.Width = 1
            Dim X As Integer
            Dim Z As Integer
            Dim W As Integer
            Dim H As Integer
            Dim f As New Drawing.Font("Arial", 8, Drawing.FontStyle.Regular)
            Dim solidBrush As New Drawing.SolidBrush(Drawing.Color.LightGray)
            Dim B As Double
            If SEC.IsCircular = True Then
                B = SEC.r
            Else
                B = SEC.bx
            End If
            If DrawWithinLimits = True Then
                If Zt > MyG.Ymax Or Zb < MyG.Ymin Then Exit Sub
            End If
            Dim XW(0) As Double
            Dim XYW(0) As Double
            XW(0) = Xt
            XYW(0) = Yt
            If THETAdeg <> 0 Then
                Call TransformCoordinatesXref(XW, XYW, xWall, yWall, THETAdeg, False)
            End If
            X = Xo + (XW(0) - B / 2 - MyG.Xmin) * SCLx 'transformazione coordinate
            Z = Zo + (MyG.Ymax - Zt) * SCLz
            W = B * SCLx 'transformazione coordinate
            H = (Zt - Zb) * SCLz
            g.FillRectangle(solidBrush, X, Z, W, H)
            g.DrawRectangle(pen, X, Z, W, H)
        End Sub

        Public Sub Copy(ByRef B2 As BuildingColumn)
            Dim I As Integer
            Dim UBST As Integer = Me.IsActive.GetUpperBound(0)
            B2.Bot_ColIndexI = Me.Bot_ColIndexI
            B2.Bot_ColIndexJ = Me.Bot_ColIndexJ
            B2.Bot_ColIndexK = Me.Bot_ColIndexK

            B2.MAT = MAT
            B2.MyColor = Drawing.Color.AliceBlue
            B2.MyColor = MyColor
            B2.Name = Name
            B2.SEC = SEC
            B2.Top_ColIndexI = Me.Top_ColIndexI
            B2.Top_ColIndexJ = Me.Top_ColIndexJ
            B2.Top_ColIndexK = Me.Top_ColIndexK

            B2.W = W
            B2.Xb = Xb
            B2.Xt = Xt
            B2.Yb = Yb
            B2.Yt = Yt
            B2.Zb = Zb
            B2.Zt = Zt
            ReDim B2.IsActive(UBST)
            ReDim B2.Pb(UBST)
            ReDim B2.Pt(UBST)
            ReDim B2.IsSupportedOnCol(UBST)
            ReDim B2.IsSupportedOnFooting(UBST)
            ReDim B2.IsSupportingCol(UBST)
            For I = 0 To UBST
                B2.IsActive(I) = Me.IsActive(I)
                B2.IsSupportedOnCol(I) = Me.IsSupportedOnCol(I)
                B2.IsSupportedOnFooting(I) = Me.IsSupportedOnFooting(I)
                B2.IsSupportingCol(I) = Me.IsSupportingCol(I)
            Next I

        End Sub
        Public Sub ToString(ByRef e As String, ByRef DIVS As String, ByRef MyVER As Double)
            Dim I As Integer
            Dim UBST As Integer = Me.IsActive.GetUpperBound(0)
            Dim T As String
            T = Name
            If T = "" Then T = " "
            e &= T & vbCrLf
            e &= UBST & vbCrLf
            e &= Me.Bot_ColIndexI & DIVS & Me.Bot_ColIndexJ & DIVS & Me.Bot_ColIndexK & vbCrLf
            e &= Me.Top_ColIndexI & DIVS & Me.Top_ColIndexJ & DIVS & Me.Top_ColIndexK & vbCrLf

            e &= W & DIVS & Xb & DIVS & Yb & DIVS & Zb & DIVS & Xt & DIVS & Yt & DIVS & Zt & vbCrLf

            e &= MyColor.ToArgb & vbCrLf

            Section_ToString(SEC, e, DIVS)


            T = Material_ToString(MAT, DIVS, MyVER)
            e &= T

            e &= UBST & vbCrLf
            For I = 0 To UBST
                e &= IsActive(I) & DIVS
                e &= IsSupportedOnCol(I) & DIVS
                e &= IsSupportedOnFooting(I) & DIVS
                e &= IsSupportingCol(I) & DIVS

                e &= Pb(I) & DIVS & Pt(I) & vbCrLf
            Next I

        End Sub
        Public Sub String_ToBuildingColumn(ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double)
            Dim i As Integer
            Dim j As Integer
            Dim UBST As Integer
            Dim c As Integer
            Dim T As String
            j = e.IndexOf(vbCrLf, n)
            T = e.Substring(n, j - n)
            Name = T
            n += T.Length + 2
            j = e.IndexOf(vbCrLf, n)
            T = e.Substring(n, j - n)
            UBST = CInt(T)
            n += T.Length + 2
            Me.Redim_ForStages(UBST)


            j = e.IndexOf(DIVS, n)
            T = e.Substring(n, j - n)
            Me.Bot_ColIndexI = CInt(T)
            n += T.Length + 1
            j = e.IndexOf(DIVS, n)
            T = e.Substring(n, j - n)
            Me.Bot_ColIndexJ = CInt(T)
            n += T.Length + 1
            j = e.IndexOf(vbCrLf, n)
            T = e.Substring(n, j - n)
            Me.Bot_ColIndexK = CInt(T)
            n += T.Length + 2
            j = e.IndexOf(DIVS, n)
            T = e.Substring(n, j - n)
            Me.Top_ColIndexI = CInt(T)
            n += T.Length + 1
            j = e.IndexOf(DIVS, n)
            T = e.Substring(n, j - n)
            Me.Top_ColIndexJ = CInt(T)
            n += T.Length + 1
            j = e.IndexOf(vbCrLf, n)
            T = e.Substring(n, j - n)
            Me.Top_ColIndexK = CInt(T)
            n += T.Length + 2

            j = e.IndexOf(DIVS, n)
            T = e.Substring(n, j - n)
            W = CDbl(T)
            n += T.Length + 1
            j = e.IndexOf(DIVS, n)
            T = e.Substring(n, j - n)
            Xb = CDbl(T)
            n += T.Length + 1
            j = e.IndexOf(DIVS, n)
            T = e.Substring(n, j - n)
            Yb = CDbl(T)
            n += T.Length + 1
            j = e.IndexOf(DIVS, n)
            T = e.Substring(n, j - n)
            Zb = CDbl(T)
            n += T.Length + 1
            j = e.IndexOf(DIVS, n)
            T = e.Substring(n, j - n)
            Xt = CDbl(T)
            n += T.Length + 1
            j = e.IndexOf(DIVS, n)
            T = e.Substring(n, j - n)
            Yt = CDbl(T)
            n += T.Length + 1
            j = e.IndexOf(vbCrLf, n)
            T = e.Substring(n, j - n)
            Zt = CDbl(T)
            n += T.Length + 2

            j = e.IndexOf(vbCrLf, n)
            T = e.Substring(n, j - n)
            i = CInt(T)
            MyColor = Drawing.Color.FromArgb(i)
            n += T.Length + 2

            String_ToBuildingSection(SEC, e, n, DIVS)
            String_ToMaterial(MAT, e, n, DIVS, MyVER)

            j = e.IndexOf(vbCrLf, n)
            T = e.Substring(n, j - n)
            UBST = CInt(T)
            n += T.Length + 2
            If UBST < 0 Then Exit Sub
            Redim_ForStages(UBST)

            For c = 0 To UBST
                j = e.IndexOf(DIVS, n)
                T = e.Substring(n, j - n)
                IsActive(c) = CBool(T)
                n += T.Length + 1

                j = e.IndexOf(DIVS, n)
                T = e.Substring(n, j - n)
                IsSupportedOnCol(c) = CBool(T)
                n += T.Length + 1
                j = e.IndexOf(DIVS, n)
                T = e.Substring(n, j - n)
                IsSupportedOnFooting(c) = CBool(T)
                n += T.Length + 1

                j = e.IndexOf(DIVS, n)
                T = e.Substring(n, j - n)
                IsSupportingCol(c) = CBool(T)
                n += T.Length + 1

                j = e.IndexOf(DIVS, n)
                T = e.Substring(n, j - n)
                Pb(c) = CDbl(T)
                n += T.Length + 1
                j = e.IndexOf(vbCrLf, n)
                T = e.Substring(n, j - n)
                Pt(c) = CDbl(T)
                n += T.Length + 2
            Next c
        End Sub
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            Dim i As Integer
            Dim j As Integer

            ModifyUnits_STRMaterial(MAT, U, DoRound)
            j = Pb.GetUpperBound(0)
            For i = 0 To j
                Pb(i) *= U.F
                Pt(i) *= U.F
            Next i

            ModifyUnits_BuildingSection(SEC, U, DoRound)
            W *= U.F
            Xb *= U.L
            Xt *= U.L
            Yb *= U.L
            Yt *= U.L
            Zb *= U.L
            Zt *= U.L


            If DoRound = True Then
                W = Math.Round(W, U.rF)
                Xb = Math.Round(Xb, U.rL)
                Yb = Math.Round(Yb, U.rL)
                Zb = Math.Round(Zb, U.rL)
                Xt = Math.Round(Xt, U.rL)
                Yt = Math.Round(Yt, U.rL)
                Zt = Math.Round(Zt, U.rL)
            End If
        End Sub

    End Class

    Partial Public Class BuildingBeam
        'Supports


        Public Sub New()

        End Sub
        Public Sub New(nST As Integer)

        End Sub
        Public Sub Redim_ForStages(ByRef nST As Integer, ByRef nSupItems As Integer)

            ReDim Preserve IsActive(nST)
            ReDim Preserve IsSupportedOnCol(nST)
            ReDim Preserve R1z(nST)
            ReDim Preserve R2z(nST)
            If nSupItems >= 0 Then
                ReDim Preserve SupType(nSupItems)
                ReDim Preserve SupportsItems(nSupItems, nST)
                ReDim Preserve SupFL_I(nSupItems, nST)
                ReDim Preserve SupFL_J(nSupItems, nST)
                ReDim Preserve SupFL_K(nSupItems, nST)
                ReDim Preserve SupIndex(nSupItems, nST)
            End If

        End Sub
        Public Sub Copy(ByRef B2 As BuildingBeam)
            Dim ST As Integer
            Dim I As Integer
            Dim UBST As Integer
            Dim UBSI As Integer
            Try
                UBST = Me.IsActive.GetUpperBound(0)
            Catch ex As Exception
                UBST = -1
            End Try

            B2.IsSupportedOnFooting = Me.IsSupportedOnFooting
            B2.Level_N = Me.Level_N
            B2.MAT = MAT
            B2.SEC = SEC
            B2.Sup_ColIndex1I = Me.Sup_ColIndex1I
            B2.Sup_ColIndex1J = Me.Sup_ColIndex1J
            B2.Sup_ColIndex1K = Me.Sup_ColIndex1K
            B2.Sup_ColIndex2I = Me.Sup_ColIndex2I
            B2.Sup_ColIndex2J = Me.Sup_ColIndex2J
            B2.Sup_ColIndex2K = Me.Sup_ColIndex2K
            B2.W = W
            B2.X1 = X1
            B2.X2 = X2
            B2.Y1 = Y1
            B2.Y2 = Y2
            B2.Z1 = Z1
            B2.Z2 = Z2
            UBSI = Me.SupType.GetUpperBound(0)
            'Handle Dimensions
            B2.Redim_ForStages(UBST, UBSI)
            If UBST >= 0 Then
                For ST = 0 To UBST
                    B2.IsActive(ST) = IsActive(ST)
                    B2.R1z(ST) = R1z(ST)
                    B2.R2z(ST) = R2z(ST)
                    For I = 0 To UBSI
                        B2.SupFL_I(I, ST) = Me.SupFL_I(I, ST)
                        B2.SupFL_J(I, ST) = Me.SupFL_J(I, ST)
                        B2.SupFL_K(I, ST) = Me.SupFL_K(I, ST)
                        B2.SupIndex(I, ST) = Me.SupIndex(I, ST)
                        B2.SupportsItems(I, ST) = Me.SupportsItems(I, ST)
                    Next I
                Next ST
            End If
            For I = 0 To UBSI
                B2.SupType(I) = Me.SupType(I)
            Next I
        End Sub
        Public Sub ToString(ByRef e As String, ByRef DIVS As String, ByRef MyVER As Double)
            Dim ST As Integer
            Dim I As Integer
            Dim UBST As Integer
            Dim UBSI As Integer
            Dim T As String

            'Identifica l'oggetto
            e &= Level_N & DIVS
            e &= IsSupportedOnFooting & DIVS
            e &= Sup_ColIndex1I & DIVS
            e &= Sup_ColIndex1J & DIVS
            e &= Sup_ColIndex1K & DIVS
            e &= Sup_ColIndex2I & DIVS
            e &= Sup_ColIndex2J & DIVS
            e &= Sup_ColIndex2K & DIVS
            e &= W & vbCrLf
            e &= X1 & DIVS
            e &= Y1 & DIVS
            e &= Z1 & DIVS
            e &= X2 & DIVS
            e &= Y2 & DIVS
            e &= Z2 & vbCrLf


            Section_ToString(SEC, e, DIVS)

            T = Material_ToString(MAT, DIVS, MyVER)
            e &= T

            UBST = Me.IsActive.GetUpperBound(0)
            UBSI = Me.SupFL_I.GetUpperBound(0)

            e &= UBST & DIVS & UBSI & vbCrLf
            For ST = 0 To UBST
                e &= IsActive(ST) & DIVS
                e &= IsSupportedOnCol(ST) & DIVS
                e &= R1z(ST) & DIVS
                e &= R2z(ST)
                If UBSI >= 0 Then
                    e &= DIVS
                    For I = 0 To UBSI
                        e &= SupFL_I(I, ST) & DIVS
                        e &= SupFL_J(I, ST) & DIVS
                        e &= SupFL_K(I, ST) & DIVS
                        e &= SupIndex(I, ST) & DIVS
                        e &= SupportsItems(I, ST) & DIVS
                        e &= SupType(I) & vbCrLf
                    Next I
                Else
                    e &= vbCrLf
                End If
            Next ST

        End Sub
    End Class
End Module
End Namespace
