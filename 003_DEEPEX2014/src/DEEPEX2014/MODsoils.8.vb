' Builds and draws a table of each soil's statistical variation settings on a Graphics surface,
' and converts a soil's unit-dependent properties in place. Print_SoilStatTable fills a string
' grid with two header rows and one row per soil, hands it to DrawTableGR, and then writes a
' notation line below the table. ModifyUnits_Soil multiplies each property by its factor from a
' UnitConversion and can then round it. It also passes the same conversion and rounding flag on to
' the soil's anisotropy layers and to its unsaturated values, when these exist.
Namespace DEEPEX2014
Partial Module MODsoils
#Region "Methods and Functions: Generic"

    Public Sub Print_SoilStatTable(ByRef SL As List(Of Soil), ByRef g As Graphics, ByRef MyXo As Integer, ByRef MyYo As Integer, ByVal MyFontTitle As Font, ByVal MyFontCells As Font)
        'Prints a table with the statistical parameters for the considered soils
        Dim MyTableValues(,) As String
        Dim i1 As Integer
        Dim i As Integer = SL.Count - 1
        Dim i2 As Integer

        ReDim MyTableValues(9, i + 2) ' 10 values in column- rows count from 1 to n    ' Columns
        ' The first index selects one of the ten columns and the second selects the row, giving
        ' rows 0 to i+1. Rows 0 and 1 hold the two-line headers, so list entries 1 to i land in
        ' rows 2 to i+1.
        ReDim MyTableValues(9, i + 1) ' 10 values in column- rows count from 1 to n    ' Columns
        MyTableValues(0, 0) = "Soil"
        MyTableValues(1, 0) = "Used"
        MyTableValues(2, 0) = "Stat"
        MyTableValues(3, 0) = "STD"
        MyTableValues(4, 0) = "STD"
        MyTableValues(5, 0) = "STD"
        MyTableValues(6, 0) = "STD"
        MyTableValues(7, 0) = "STD"
        MyTableValues(8, 0) = "STD"
        MyTableValues(9, 0) = "STD"

        MyTableValues(0, 1) = "Type"
        MyTableValues(1, 1) = "Vary"
        MyTableValues(2, 1) = "Type"
        MyTableValues(3, 1) = "Fr"
        MyTableValues(4, 1) = "c'"
        MyTableValues(5, 1) = "Su"
        MyTableValues(6, 1) = "E"
        MyTableValues(7, 1) = "K"
        MyTableValues(8, 1) = "EXP"
        MyTableValues(9, 1) = "Rur"

        ' ----------------------------------------------------
        'get table values for the soils
        ' ----------------------------------------------------
        For i1 = 1 To i
            ' Shifts past the two header rows. For example, list entry 1 goes to row 2.
            i2 = i1 + 1
            ' A blank name is shown as a single space rather than an empty string.
            If SL.Item(i1).Name <> "" Then
                MyTableValues(0, i2) = SL.Item(i1).Name
            Else
                MyTableValues(0, i2) = " "
            End If
            If SL.Item(i1).UseInVariation = True Then
                MyTableValues(1, i2) = "Yes" ' Property UseInVariation As Boolean
            Else
                MyTableValues(1, i2) = "No" ' Property UseInVariation As Boolean
            End If
            If SL.Item(i1).Use_Percentages = True Then
                MyTableValues(2, i2) = "%"
            Else
                MyTableValues(2, i2) = "VAL."
            End If

            If SL.Item(i1).UseInVariation = True Then

                ' Each cell reads "STD, lower+upper" with every value rounded to two decimals. For
                ' example, 1.234, 0.5 and 2 give "1.23, 0.5+2".
                MyTableValues(3, i2) = Math.Round(SL.Item(i1).STD_Fr, 2) & ", " & Math.Round(SL.Item(i1).LIMmD_Fr, 2) & "+" & Math.Round(SL.Item(i1).LIMmU_Fr, 2)
                MyTableValues(4, i2) = Math.Round(SL.Item(i1).STD_c, 2) & ", " & Math.Round(SL.Item(i1).LIMmD_c, 2) & "+" & Math.Round(SL.Item(i1).LIMmU_c, 2)
                MyTableValues(5, i2) = Math.Round(SL.Item(i1).STD_Su, 2) & ", " & Math.Round(SL.Item(i1).LIMmD_Su, 2) & "+" & Math.Round(SL.Item(i1).LIMmU_Su, 2)
                MyTableValues(6, i2) = Math.Round(SL.Item(i1).STD_E, 2) & ", " & Math.Round(SL.Item(i1).LIMmD_E, 2) & "+" & Math.Round(SL.Item(i1).LIMmU_E, 2)
                MyTableValues(7, i2) = Math.Round(SL.Item(i1).STD_K, 2) & ", " & Math.Round(SL.Item(i1).LIMmD_K, 2) & "+" & Math.Round(SL.Item(i1).LIMmU_K, 2)
                MyTableValues(8, i2) = Math.Round(SL.Item(i1).STD_mE, 2) & ", " & Math.Round(SL.Item(i1).LIMmD_mE, 2) & "+" & Math.Round(SL.Item(i1).LIMmU_mE, 2)
                MyTableValues(9, i2) = Math.Round(SL.Item(i1).STD_Rur, 2) & ", " & Math.Round(SL.Item(i1).LIMmD_Rur, 2) & "+" & Math.Round(SL.Item(i1).LIMmU_Rur, 2)

            Else

                ' Soils that are not varied get "N/A" in all seven statistics columns, so every
                ' cell of the row is filled.
                MyTableValues(3, i2) = "N/A"
                MyTableValues(4, i2) = "N/A"
                MyTableValues(5, i2) = "N/A"
                MyTableValues(6, i2) = "N/A"
                MyTableValues(7, i2) = "N/A"
                MyTableValues(8, i2) = "N/A"
                MyTableValues(9, i2) = "N/A"

            End If


        Next i1

        'draw table
        Dim MsgTitle As String = "Table: Statistical Parameters for Soils"
        ' After the loop, i2 holds the index of the last filled row. For example, four soils give
        ' i=3 and i2=4. If the loop does not run, i2 stays 0.
        DrawTableGR(g, True, 0, i2, 1, MyXo, MyYo, MyTableValues, True, MsgTitle, 8, 700, MyFontTitle, MyFontCells, False)
        Dim br As New SolidBrush(Color.Black)
        Dim setFont As New System.Drawing.Font("Arial", 10, FontStyle.Regular)
        Dim MyNote As String = "Notation: STD= Standard Deviation, - min Factor x STD + max factor x STD"
        ' Puts the note (i+3)*20 units below the table origin. For example, i=3 places it 120
        ' below MyYo.
        g.DrawString(MyNote, setFont, br, MyXo, MyYo + (i + 3) * 20)     'V22.0.14.2
        ' Only the brush and font created here are disposed. The two fonts passed in remain the
        ' caller's to manage.
        setFont.Dispose()
        br.Dispose()

    End Sub

#End Region

#Region "Methods and Functions: Unit related Functions (conversion, modification, display)"
    ''' <summary>
    ''' Every multiplication changes S in place, so each call applies the conversion again. Calling
    ''' it twice with the same factors scales the values twice.
    ''' </summary>
    Public Sub ModifyUnits_Soil(ByRef S As Soil, ByVal U As UnitConversion, ByVal DoRound As Boolean)
        'START V18.1.0.0.0

        S.c *= U.c
        S.Su *= U.c
        S.gd *= U.g
        S.gt *= U.g
        S.Kx *= U.L
        S.Kz *= U.L
        S.Pa *= U.S
        S.E *= U.S
        S.Eu *= U.S
        S.Pref *= U.S
        ' Per-length quantities combine two factors. For example, U.S=2 and U.L=4 scale these
        ' values by 0.5.
        S.pPRES_DRY *= (U.S / U.L)
        S.pPRES_WET *= (U.S / U.L)
        S.f *= (U.S / U.L)  'fricciones unitarias
        S.Kwu *= (U.S / U.L)
        S.Ks_Nails *= (U.S / U.L)
        S.Bond *= U.PR
        S.BondNails *= U.PR
        S.BondConcreteWalls *= U.PR
        S.qC *= U.S
        S.qS *= U.S
        S.SVeff *= U.S
        S.SVtot *= U.S
        S.PL *= U.fc
        S.SuStart *= U.S
        S.MinSh *= U.S
        S.kReese *= U.Fsub

        If DoRound = True Then
            S.c = Math.Round(S.c, U.rc)
            S.Su = Math.Round(S.Su, U.rc)
            S.SuStart = Math.Round(S.SuStart, U.rc)
            S.gd = Math.Round(S.gd, U.rg)
            S.gt = Math.Round(S.gt, U.rg)
            ' Values of 0.1 or less keep full precision. Rounding to U.rD decimals could turn a
            ' small permeability such as 0.00001 into 0.
            If S.Kx > 0.1 Then
                S.Kx = Math.Round(S.Kx, U.rD)
            End If
            If S.Kz > 0.1 Then
                S.Kz = Math.Round(S.Kz, U.rD)
            End If
            S.Pa = Math.Round(S.Pa, U.rS)
            S.Pref = Math.Round(S.Pref, U.rS)
            ' These values are rounded to two more decimals than the other stress-unit values.
            S.pPRES_DRY = Math.Round(S.pPRES_DRY, U.rS + 2)
            S.pPRES_WET = Math.Round(S.pPRES_WET, U.rS + 2)
            S.E = Math.Round(S.E, U.rS)
            S.Eu = Math.Round(S.Eu, U.rS)
            ' These three values always round to two decimals, whatever the unit's rounding
            ' setting.
            S.f = Math.Round(S.f, 2)
            S.Ks_Nails = Math.Round(S.Ks_Nails, 2)
            S.Kwu = Math.Round(S.Kwu, 2)
            S.Bond = Math.Round(S.Bond, U.rfc)
            S.BondNails = Math.Round(S.BondNails, U.rfc)
            S.BondConcreteWalls = Math.Round(S.BondConcreteWalls, U.rfc)
            S.PL = Math.Round(S.PL, U.rfc)
            S.MinSh = Math.Round(S.MinSh, U.rS)
            S.kReese = Math.Round(S.kReese, U.rF + 2)
        End If
        'END V18.1.0.0.0

        For Each A As StrengthAnisotropyLayer In S.AnistropyLayers
            ' Each anisotropy layer is converted with the same factors and rounding flag as its
            ' soil.
            A.ModifyUnits(U, DoRound)
        Next

        'START V18.1.0.0.0
        If S.UnsatValues IsNot Nothing Then
            ' The Nothing check skips the conversion for soils that have no unsaturated values.
            S.UnsatValues.ModifyUnits(U, DoRound)
        End If
        'END V18.1.0.0.0


    End Sub

#End Region

End Module
End Namespace
